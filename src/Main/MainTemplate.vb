' Drives the setup wizard. It first runs a fixed chain of startup steps that fill the shared
' MainTemplateData (Setups.ini, resources, language, paths, environment gates). It then reacts to
' the page-sequence object's events by showing, initializing and hiding the matching page control
' on the main form and setting its buttons and titles. Initialize must run first and return True
' before ShowMainDialog; ShowMainDialog clears _initialized, so the form's first activation starts
' the page sequence. Overlays (help, free disk space, licence needed, folder browser) sit over the
' page held in _actualControl, are tracked in _dialogCallStatus and are closed by the OK or Cancel
' handlers. The done handling writes packages and the install language to the registry, reports
' silent-mode results and exit codes, and may end with a reboot.
Imports System.IO
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports Siemens.Automation.Setup.RaSetup.DialogServicesModules
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles.Resources
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SsfFiles
Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.UI.DialogBL
Imports Siemens.Automation.Setup.RaSetup.UI.DialogControls
Imports Siemens.Automation.Setup.RaSetup.UI.DialogOrderEnums
Imports Siemens.Automation.Setup.RaSetup.UI.Forms
Imports Siemens.Automation.Setup.RaSetup.UI.Language.LanguageEnums
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.ShellClasses
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles.SetupsIni2
Imports Siemens.Automation.Setup.RaSetup.Data.IniFiles
Imports Siemens.Automation.Setup.RaSetup.Data.Tools
Imports Siemens.Automation.Setup.RaSetup.Data.Ssf
Imports Siemens.Automation.Setup.Core.Data
Imports Siemens.Automation.Setup.Core.Tools
Imports Siemens.Automation.Setup.RaSetup.InterfaceFor

Namespace Main

''' <summary>
''' Controller that owns the main form and the page-sequence object; InitMainTemplateData stores a
''' reference to it in the shared data, so page controls can reach it through
''' MainTemplateData.MainTemplate.
''' </summary>
Public NotInheritable Class MainTemplate
#Region "private member variables"

#Region "Delegates"
    ''' <summary>
    ''' Signature of each step in the Initialize and InitObjects chains; a False result stops the
    ''' chain at that step and the step's method name is logged.
    ''' </summary>
    Private Delegate Function InitAction() As Boolean
    ''' <summary>
    ''' Signature of the follow-up steps in Initialize whose results are not checked; a Function
    ''' bound here through relaxed delegate conversion has its return value dropped.
    ''' </summary>
    Private Delegate Sub SimpleAction()
#End Region

#Region "Member variables"
    ''' <summary>
    ''' Page-sequence object whose events (before next, before previous, before show, change,
    ''' invisible, close) decide which page control is shown; InitMainTemplateData also stores it in
    ''' MainTemplateData.DialogOrder.
    ''' </summary>
    Private WithEvents _dialogOrder As Siemens.Automation.Setup.RaSetup.UI.DialogOrder
    ''' <summary>
    ''' Main form; its page controls (names starting with dc), buttons (cmd...) and title labels are
    ''' manipulated directly here, and its button and form events are handled below.
    ''' </summary>
    Private WithEvents _mainDialog As MainDialog
    ''' <summary>
    ''' Page control currently shown for the page sequence; overlays hide it and the OK and Cancel
    ''' handling restores it, so ShowActualControl must have set it before any overlay or browser
    ''' opens.
    ''' </summary>
    Private _actualControl As Control
    ''' <summary>
    ''' Re-entry guard for MainDialog_ContinueClick: it is False while NextDialog runs, so a
    ''' continue request raised during the page change is ignored; MainDialog_FormActivate and
    ''' MainDialog_NextDialog set it back to True.
    ''' </summary>
    Private _continue As Boolean
    ''' <summary>
    ''' Set True in the constructor and cleared by ShowMainDialog; the first form activation after
    ''' that sets it again and starts the page sequence, so later activations do not restart it.
    ''' </summary>
    Private _initialized As Boolean
#End Region

#Region "Variables"
    ''' <summary>
    ''' Which overlay or folder-browser caller is active on top of the current page; None means no
    ''' overlay. The OK, Cancel and SaveAs handlers branch on it and restore the page according to
    ''' it.
    ''' </summary>
    Private _dialogCallStatus As MainTemplateEnum.DialogCallStatus
    ''' <summary>
    ''' Holds the parsed Setups.ini data read in InitSetupsIni before it is handed to
    ''' Setupsini2.Initialize.
    ''' </summary>
    Private _cachedData As CachedData = New CachedData()
#End Region

#End Region

#Region "Constants"
    ''' <summary>
    ''' Error code written to the silent ini, and used as process exit code outside debug mode, when
    ''' pending file rename operations stop the setup with UnderSmcControl set.
    ''' </summary>
    Private Const ExitCodePendingRenameFileName As Short = 1000
#End Region

#Region "Public members"
    ''' <summary>
    ''' Creates the shared data, the form and the page-sequence object. _initialized starts True, so
    ''' a form activation before ShowMainDialog does not start the page sequence. A failure is only
    ''' logged and leaves the later members Nothing, which InitMainTemplateData then reports as
    ''' False.
    ''' </summary>
    Public Sub New()
        Try
            _initialized = True
            MainTemplateData = New MainTemplateData
            _mainDialog = New MainDialog()
            _dialogOrder = New Siemens.Automation.Setup.RaSetup.UI.DialogOrder
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shared setup state passed to every page control's Initialize; created in the constructor and
    ''' published to other code by InitSetMainTemplateData.
    ''' </summary>
    Public Property MainTemplateData() As MainTemplateData
#End Region

#Region "Event handling"
#Region "DialogOrderevents"
    ''' <summary>
    ''' Runs before the page sequence moves forward to dialogStatus, so the work here is done before
    ''' that page's DialogOrder_ChangeDialog handling.
    ''' </summary>
    Private Sub DialogOrder_BeforeNextDialogShown(ByRef dialogStatus As DialogStatus) Handles _dialogOrder.BeforeNextDialogShown
        Try
            Select Case dialogStatus
                Case DialogStatus.Welcome
                    ' Each forward move to the welcome page preselects the default product
                    ' language again.
                    Me.MainTemplateData.SsfMain.SsfProducts2.SelectDefaultLanguage()
                Case DialogStatus.SetupLanguage
                    ' With several setup languages the environment checks run here, before the
                    ' language page is shown; with one language DialogOrder_ChangeDialog runs them
                    ' instead and skips the page.
                    If Me.MainTemplateData.Setupsini2.SetupLanguageCount > 1 Then
                        RunCheckEnviroment() ' Check language before show language- 
                        ' The language control is locked while it is entered this way;
                        ' DialogOrder_ChangeDialog clears the lock on later visits of the page.
                        _mainDialog.dcSetupLanguage1.LockSetupLanguage = True
                    End If
                Case DialogStatus.Search
                    ' Stores in the page sequence whether a product term check failed;
                    ' CheckProductsTermsFailed counts only selected products in silent mode and
                    ' all products otherwise.
                    _dialogOrder.IsProductsTermsFailed = CheckProductsTermsFailed()
                    _mainDialog.dcLanguage1.IsInitialized = False ' next time only if selection changed
            End Select

        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs before the page sequence moves back. Returning to the product or package page replaces
    ''' the current product list with the copy kept by SerializerHandling, so changes made on later
    ''' pages are dropped.
    ''' </summary>
    Private Sub DialogOrder_BeforePreviousDialogShown(ByRef dialogStatus As DialogStatus) Handles _dialogOrder.BeforePreviousDialogShown
        Try
            Select Case dialogStatus
                Case DialogStatus.Product
                    Me.MainTemplateData.SsfMain.SsfProducts2 = SerializerHandling.GetCopy(Me.MainTemplateData, SerializerHandling.NameOfFile.ChangedPath)
                Case DialogStatus.Package
                    Me.MainTemplateData.SsfMain.SsfProducts2 = SerializerHandling.GetCopy(Me.MainTemplateData, SerializerHandling.NameOfFile.ChangedPath)
                    ' Going back to the package level also clears the global flag for the term
                    ' installation display.
                    PublicVariable.PIsShowTermInstallation = False
            End Select
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs before any page is shown, in either direction, so the reset below happens on forward
    ''' and backward moves alike.
    ''' </summary>
    Private Sub DialogOrder_BeforeShowDialog(ByRef dialogStatus As DialogStatus) Handles _dialogOrder.BeforeShowDialog
        Try
            Select Case dialogStatus
                'User or UserPackage when it selects the first time. value true or value false are the results of the Silentfile.
                Case DialogStatus.UserOrPackage
                    Me.MainTemplateData.SsfMain.SsfProducts2.SetSelectAllApp(False)
            End Select
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ChangeDialoge
    ''' </summary>
    ''' <param name="dialogStatus"></param>
    ''' <remarks></remarks>
    Private Sub DialogOrder_ChangeDialog(ByRef dialogStatus As DialogStatus) Handles _dialogOrder.ChangeDialog
        ' A Static local keeps its value across calls on this instance, so the setup-language page
        ' is initialized only on its first visit.
        Static setupLanguageInitialized As Boolean
        Try
            ' Buttons are laid out from the new status first; most branches below then make the
            ' page current with ShowActualControl and call its Initialize with the shared data.
            ButtonController(dialogStatus)
            Select Case dialogStatus
                Case DialogStatus.Product
                    ShowActualControl(_mainDialog.dcProducts1)
                    ' Only forward navigation reinitializes the product page; going back keeps the
                    ' page's current state.
                    If _dialogOrder.IsPreviousButton() = False Then
                       _mainDialog.dcProducts1.Initialize(Me.MainTemplateData)
                    End If
                Case DialogStatus.Done
                    ' DialogOrderChangeDialogDone decides whether the done page is shown at all or
                    ' the setup finishes at once.
                    DialogOrderChangeDialogDone()
                Case DialogStatus.Identification
                    ShowActualControl(_mainDialog.dcIdentification1)
                    _mainDialog.dcIdentification1.Initialize(Me.MainTemplateData)
                Case DialogStatus.Information
                    ShowActualControl(_mainDialog.dcInformation1)
                    _mainDialog.dcInformation1.Initialize(Me.MainTemplateData)
                Case DialogStatus.Installation
                    ' Outside reboot mode the package list used for the silent ini and the
                    ' registry is rebuilt from the packages selected now; in reboot mode the
                    ' existing list is used as it is.
                    If PublicInstances.PCommandline.RebootMode = False Then
                        Dim ssfPackages As ParameterFiles.SsfFiles.SsfPackages2 = Me.MainTemplateData.SsfMain.SsfPackages2
                        SilentModeUnicode.ListOfPackages.Clear()
                        For Each param As ParameterFiles.SsfFiles.SsfPackages2.SsfPackageParams In ssfPackages.ListSsfParams.Values()
                            If param.Selected Then
                                ' Each entry has the form code;title, for example P01;Runtime,
                                ' which WriteAllPackagesInRegistry later splits on the semicolon.
                                SilentModeUnicode.ListOfPackages.AddWithExistTest(param.SSFCode & ";" & param.ActualLanguageDepent.Title)
                            End If
                        Next
                    End If
                    ShowActualControl(_mainDialog.dcInstallation1)
                    ' The installation control also receives the main form's window handle
                    ' converted to Int32.
                    _mainDialog.dcInstallation1.Initialize(Me.MainTemplateData, _mainDialog.Handle.ToInt32)
                Case DialogStatus.Sql
                    ShowActualControl(_mainDialog.dcSQL1)
                    _mainDialog.dcSQL1.Initialize(Me.MainTemplateData)
                Case DialogStatus.Installtype
                    ShowActualControl(_mainDialog.dcInstallType1)
                    _mainDialog.dcInstallType1.Initialize(Me.MainTemplateData)
                Case DialogStatus.Languages
                    ShowActualControl(_mainDialog.dcLanguage1)
                    _mainDialog.dcLanguage1.Initialize(Me.MainTemplateData)
                Case DialogStatus.License
                    ShowActualControl(_mainDialog.dcLicense1)
                    ' The same licence control serves three statuses and gets -1 here, 0 for
                    ' LicenseProduct and 1 for LicenseProduct2.
                    _mainDialog.dcLicense1.Initialize(Me.MainTemplateData, -1)
                    'ShowTermsForLicense = False. License of the product has to be displayed.
                Case DialogStatus.LicenseProduct
                    ShowActualControl(_mainDialog.dcLicense1)
                    _mainDialog.dcLicense1.Initialize(Me.MainTemplateData, 0) ' Show license for the product
                Case DialogStatus.LicenseProduct2
                    ' LicenseProduct2 reuses the licence control without ShowActualControl, so
                    ' _actualControl and the title stay as they were.
                    _mainDialog.dcLicense1.Initialize(Me.MainTemplateData, 1)
                Case DialogStatus.ProductSelected
                    ShowActualControl(_mainDialog.dcProductSelected1)
                    _mainDialog.dcProductSelected1.Initialize(Me.MainTemplateData)
                Case DialogStatus.ReadMe
                    ShowActualControl(_mainDialog.dcReadMe1)
                    _mainDialog.dcReadMe1.Initialize(Me.MainTemplateData)
                Case DialogStatus.Record
                    ShowActualControl(_mainDialog.dcRecord1)
                    _mainDialog.dcRecord1.Initialize(Me.MainTemplateData)
                Case DialogStatus.Search
                    ShowActualControl(_mainDialog.dcSearch1)
                    _mainDialog.dcSearch1.Initialize(Me.MainTemplateData)
                Case DialogStatus.Secon
                    ShowActualControl(_mainDialog.dcRichTxtInformation1)
                    _mainDialog.dcRichTxtInformation1.Initialize(Me.MainTemplateData, False)
                Case DialogStatus.SetupLanguage
                    ShowActualControl(_mainDialog.dcSetupLanguage1)
                    ' First visit: initialize the language control. With at most one setup
                    ' language there is nothing to choose, so the environment checks run here, the
                    ' flag is recorded in the shared data and the sequence advances at once.
                    If setupLanguageInitialized = False Then
                        _mainDialog.dcSetupLanguage1.Initialize(Me.MainTemplateData)
                        If Me.MainTemplateData.Setupsini2.SetupLanguageCount <= 1 Then
                            RunCheckEnviroment()
                            Me.MainTemplateData.OnlyOneSetupLanguage = True
                            _dialogOrder.NextDialog()
                        End If
                        setupLanguageInitialized = True
                    Else
                        ' Later visits only clear the lock set in
                        ' DialogOrder_BeforeNextDialogShown.
                        _mainDialog.dcSetupLanguage1.LockSetupLanguage = False
                    End If
                Case DialogStatus.Package
                    ShowActualControl(_mainDialog.dcPackages1)
                    ' Forward: initialize the package page. Back: restore the product list from
                    ' the saved copy, as DialogOrder_BeforePreviousDialogShown also does for this
                    ' status.
                    If _dialogOrder.IsPreviousButton() = False Then
                        _mainDialog.dcPackages1.Initialize(Me.MainTemplateData)
                    Else
                        Me.MainTemplateData.SsfMain.SsfProducts2 = SerializerHandling.GetCopy(Me.MainTemplateData, SerializerHandling.NameOfFile.ChangedPath)
                    End If
                    'Term handling about Bundledepend terms of the bundle from Setups.ini = true
                Case DialogStatus.TermBundle
                    ShowActualControl(_mainDialog.dcTermInstallation1)
                    _mainDialog.dcTermInstallation1.Initialize(Me.MainTemplateData, True)
                Case DialogStatus.TermInstallation
                    ShowActualControl(_mainDialog.dcTermInstallation1)
                    ' TermInstallation shares the control with TermBundle but passes False for the
                    ' installation-level terms.
                    _mainDialog.dcTermInstallation1.Initialize(Me.MainTemplateData, False)
                Case DialogStatus.UserOrPackage
                    ShowActualControl(_mainDialog.dcUserOrPackage1)
                    _mainDialog.dcUserOrPackage1.Initialize(Me.MainTemplateData)
                Case DialogStatus.Splash
                    ShowActualControl(_mainDialog.dcSplash1)
                    ' ButtonController has already enabled TimerWelcome for this status, and
                    ' MainDialog_TimerWelcomeTimer later advances past the splash page once.
                    _mainDialog.dcSplash1.Initialize(Me.MainTemplateData)

                    'Inizialize the background pic with the template and shows the picture in the splash screen dependent
                    'from the value DefaultWelcomeTemplate in the setups.ini.
                Case DialogStatus.Welcome
                    ' Here Initialize runs before the control becomes current, the reverse of the
                    ' other pages.
                    _mainDialog.dcWelcome21.Initialize(Me.MainTemplateData)
                    ShowActualControl(_mainDialog.dcWelcome21)
            End Select
            ' Focus is set last, once the buttons and the page are in place, because it depends on
            ' their visible and enabled state.
            SetFirstFocusInDialog(dialogStatus)
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub



    ''' <summary>
    ''' Handles a close request from the page sequence. Only a failed term check on the term pages,
    ''' in silent mode with UnderSmcControl, is handled here; in every other case this handler does
    ''' nothing.
    ''' </summary>
    Private Sub DialogOrder_CloseSetup(ByRef dialogStatus As DialogStatus, ByRef message As String) Handles _dialogOrder.CloseSetup
        Try
            'Failed in Termsinstallation, product or package level or failed bundlelevel => Rahmensetup quit
            If dialogStatus = DialogStatus.TermInstallation OrElse dialogStatus = DialogStatus.TermBundle Then
                If PublicInstances.PCommandline.SilentMode AndAlso PublicInstances.PCommandline.UnderSmcControl Then
                    ' The message, error code 1004 and a failed result are written and the silent
                    ' ini is saved before the process ends, so the controlling side can read the
                    ' outcome.
                    SilentModeUnicode.WriteErrorGeneral(message)
                    SilentModeUnicode.WriteErrorCode("1004")
                    SilentModeUnicode.WriteSuccess(False)
                    SilentModeUnicode.SaveIniFile()
                    ' In debug mode KillApplication is called with 0 instead of exiting with the
                    ' error code.
                    If CommonFunction.IsInDebugMode Then
                        CommonFunction.KillApplication(0)
                    Else
                        StaticFunctions.ExitCodeProcess(1004)
                    End If
                End If
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Hides the control of the page being left; each status maps to the control ShowActualControl
    ''' showed for it. LicenseProduct2 has no case and is not hidden here.
    ''' </summary>
    Private Sub DialogOrder_DialogInvisible(ByRef dialogStatus As DialogStatus) Handles _dialogOrder.DialogInvisible
        Try

            Select Case dialogStatus
                Case DialogStatus.Product
                    HideActualControl(_mainDialog.dcProducts1)
                Case DialogStatus.Done
                    HideActualControl(_mainDialog.dcDone1)
                Case DialogStatus.Identification
                    HideActualControl(_mainDialog.dcIdentification1)
                Case DialogStatus.Information
                    HideActualControl(_mainDialog.dcInformation1)
                Case DialogStatus.Installation
                    HideActualControl(_mainDialog.dcInstallation1)
                Case DialogStatus.Installtype
                    HideActualControl(_mainDialog.dcInstallType1)
                Case DialogStatus.Languages
                    HideActualControl(_mainDialog.dcLanguage1)
                Case DialogStatus.License
                    HideActualControl(_mainDialog.dcLicense1)
                Case DialogStatus.LicenseProduct
                    HideActualControl(_mainDialog.dcLicense1)
                Case DialogStatus.ProductSelected
                    HideActualControl(_mainDialog.dcProductSelected1)
                Case DialogStatus.ReadMe
                    HideActualControl(_mainDialog.dcReadMe1)
                Case DialogStatus.Record
                    HideActualControl(_mainDialog.dcRecord1)
                Case DialogStatus.Search
                    HideActualControl(_mainDialog.dcSearch1)
                Case DialogStatus.Secon
                    HideActualControl(_mainDialog.dcRichTxtInformation1)
                Case DialogStatus.SetupLanguage
                    HideActualControl(_mainDialog.dcSetupLanguage1)
                Case DialogStatus.Package
                    HideActualControl(_mainDialog.dcPackages1)
                'Terms should only hide during terminstallation is running
                'Terms was hide during setuplanguage control is displaying
                Case DialogStatus.TermBundle
                Case DialogStatus.TermInstallation
                Case DialogStatus.UserOrPackage
                    HideActualControl(_mainDialog.dcUserOrPackage1)
                Case DialogStatus.Splash
                    HideActualControl(_mainDialog.dcSplash1)
                Case DialogStatus.Welcome
                    HideActualControl(_mainDialog.dcWelcome21)
            End Select
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

#End Region

#Region "_mainDialogEvents"

    ''' <summary>
    ''' Writes the selected install language into the registry
    ''' </summary>
    Private Sub PersistRegKey()
        ' Writes the install language under the known registry base path combined with the
        ' configured PersistRegKey. The language chosen in the dialog wins; otherwise the global
        ' install language character is used; when both are empty nothing is written.
        Try
            Dim registry As New Registry(Registry.RegView.ModeSameAsApplication)
            registry.SetRegPath(Registry.KnownRegPath.Siemens, Me.MainTemplateData.Setupsini2.Params.DialogInstallLanguage.PersistRegKey)
            ' SetRegView(False) is called before writing, as WriteAllPackagesInRegistry also does
            ' before each write.
            registry.SetRegView(False)
            If Not String.IsNullOrEmpty(Me.MainTemplateData.SelInstallLanguage) Then
                registry.SetValue(Registry.KnownRegStringValue.Language, Me.MainTemplateData.SelInstallLanguage)
            ElseIf Not String.IsNullOrEmpty(PublicVariable.PInstallLanguageChar) Then
                registry.SetValue(Registry.KnownRegStringValue.Language, PublicVariable.PInstallLanguageChar)
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the page sequence one step back; DelockButton runs on both the normal and the error
    ''' path.
    ''' </summary>
    Private Sub MainDialog_BackClick() Handles _mainDialog.BackClick
        Try
            _dialogOrder.PreviousDialog()
            _mainDialog.DelockButton()
        Catch ex As Exception
            _mainDialog.DelockButton()
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Cancel has four meanings, checked in order: leave after a finished record run, close an open
    ''' folder browser, ask to abort a running installation, or pass the cancel to the page
    ''' sequence. DelockButton runs afterwards on both the normal and the error path.
    ''' </summary>
    Private Sub MainDialog_CancelClick() Handles _mainDialog.CancelClick
        Dim messageResult As MsgBoxResult
        Dim messageAbord As String = String.Empty
        Try
            'Cancel if record mode finished
            If Not String.IsNullOrEmpty(PublicInstances.PCommandline.ClientFile) AndAlso _dialogOrder.ActualDialogStatus = DialogStatus.Done Then
                ' With a client file on the done page the auto ini is removed and KillApplication
                ' is called; outside debug mode the process then exits with 0.
                SilentModeUnicode.KillRaAutoIni()
                CommonFunction.KillApplication()
                If CommonFunction.IsInDebugMode = False Then
                    StaticFunctions.ExitCodeProcess(0)
                End If
            ElseIf Not (_dialogCallStatus <> MainTemplateEnum.DialogCallStatus.Record AndAlso _
                _dialogCallStatus <> MainTemplateEnum.DialogCallStatus.CustomSetup AndAlso _
                _dialogCallStatus <> MainTemplateEnum.DialogCallStatus.LicenseNeededCallSaveAs AndAlso _
                _dialogCallStatus <> MainTemplateEnum.DialogCallStatus.SeconCallSaveAs) OrElse _
                _dialogCallStatus = MainTemplateEnum.DialogCallStatus.UserPackageSaveAs Then
                ' The condition above holds exactly when _dialogCallStatus is Record, CustomSetup,
                ' LicenseNeededCallSaveAs, SeconCallSaveAs or UserPackageSaveAs, that is, while
                ' the folder browser is open. HideBrowseDir reads the status, so it runs before
                ' the status changes.
                HideBrowseDir()
                ' A browser opened from the licence-needed overlay returns to that overlay; any
                ' other caller returns to the plain page.
                If _dialogCallStatus = MainTemplateEnum.DialogCallStatus.LicenseNeededCallSaveAs Then
                    _dialogCallStatus = MainTemplateEnum.DialogCallStatus.LicenseNeeded
                Else
                    _dialogCallStatus = MainTemplateEnum.DialogCallStatus.None
                End If
                ' The title goes back to the current page's title and subtitle.
                SetTitleText(CType(_actualControl, IDialogUserControl).DialogTitle, CType(_actualControl, IDialogUserControl).DialogSubTitle)
            ElseIf _dialogOrder.ActualDialogStatus = DialogStatus.Installation Then
                ' During installation Cancel asks for confirmation in the current resource
                ' language; the installation timer is stopped while the box is open and restarted
                ' for either answer.
                messageAbord = Me.MainTemplateData.Resources.GetResource(ResourceId.Abordmsg)
                If Not PublicInstances.PCommandline.InvisibleMode Then
                    _mainDialog.dcInstallation1.TimerEnabled = False
                    'Setting the text to _title is optional but it is an attempt to get this MessageBox rendered in Arabic on Arabic
                    'machines.
                    messageResult = CustomMessageBox.Show(messageAbord, Me.MainTemplateData.Setupsini2.Params.ActualLanguageDepent.AppTitle, MsgBoxStyle.YesNo, MessageBoxIcon.Question, MsgBoxStyle.DefaultButton2)
                Else
                    'click on "Ok"
                    messageResult = MsgBoxResult.Yes
                End If
                ' Yes sets the installation control's CancelSetup flag, hides Cancel and shows the
                ' abort message instead; the answer is logged with the message text.
                If messageResult = MsgBoxResult.Yes Then
                    CommonFunction.PrintLog("AbordMsg: " & messageAbord)
                    _mainDialog.dcInstallation1.CancelSetup = True
                    _mainDialog.cmdCancel.Visible = False
                    _mainDialog.lblAbordMessage.Visible = True
                    _mainDialog.dcInstallation1.TimerEnabled = True
                Else
                    _mainDialog.dcInstallation1.TimerEnabled = True
                End If
            Else
                ' In test mode the cancel is not passed to the page sequence.
                If Not Me.MainTemplateData.IsTest Then
                    _dialogOrder.ClickCancel()
                End If
            End If
            _mainDialog.DelockButton()
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            _mainDialog.DelockButton()
        End Try
    End Sub

    ''' <summary>
    ''' Relabels the main buttons from the newly selected setup language.
    ''' </summary>
    Private Sub MainDialog_ChangeSetupLanguage() Handles _mainDialog.ChangeSetupLanguage
        SetTexts()
    End Sub

    Private Sub MainDialog_ContinueClick() Handles _mainDialog.ContinueClick
        Try
            ' Advances only when the guard is open and the current page's NextDialogAction returns
            ' False; a True result keeps the current page.
            If _continue = True AndAlso CType(_actualControl, IDialogUserControl).NextDialogAction() = False Then
                ' The guard is closed during NextDialog, so a continue request raised while the
                ' next page is being set up does nothing, and it is opened again afterwards.
                _continue = False
                _dialogOrder.NextDialog()
                _continue = True
            End If
            _mainDialog.DelockButton()
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            _mainDialog.DelockButton()
        End Try
    End Sub

    Private Sub MainDialog_CreateXMLStatusFile() Handles _mainDialog.CreateXmlStatusFile
        CreateXmlStatusFile()
    End Sub

    ''' <summary>
    ''' Lets a page control show or hide Cancel; visible and enabled state are always set together
    ''' here.
    ''' </summary>
    Private Sub MainDialog_EnableButtonCancel(ByRef isValue As Boolean) Handles _mainDialog.EnableButtonCancel
        Try
            _mainDialog.cmdCancel.Visible = isValue
            _mainDialog.cmdCancel.Enabled = isValue
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    Private Sub MainDialog_EnableButtonContinue(ByRef isValue As Boolean) Handles _mainDialog.EnableButtonContinue
        Try
            _mainDialog.cmdContinue.Enabled = isValue
            'Licence Accept event
            If (_dialogOrder.ActualDialogStatus = DialogStatus.LicenseProduct OrElse _dialogOrder.ActualDialogStatus = DialogStatus.License) AndAlso isValue Then
                _mainDialog.cmdContinue.Focus()
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    Private Sub MainDialog_FinishClick() Handles _mainDialog.FinishClick
        ButtonFinishClick()
    End Sub

    ''' <summary>
    ''' Once the SSF files are read, the languages common to the products and the product term error
    ''' state are derived and stored in the shared data for later pages.
    ''' </summary>
    Private Sub MainDialog_FinishedSSFFilesRead() Handles _mainDialog.FinishedSsfFilesRead
        Try
            Me.MainTemplateData.CommonLanguages = Me.MainTemplateData.SsfMain.SsfProducts2.GetCommonLanguages
            Me.MainTemplateData.IsAppTermErr = Me.MainTemplateData.SsfMain.SsfProducts2.CheckAppTermErr
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Starts the page sequence on the first activation after ShowMainDialog: all dc page controls
    ''' are hidden, the continue guard is opened and the first page is requested. On error
    ''' _initialized is reset, so the next activation tries again.
    ''' </summary>
    Private Sub MainDialog_FormActivate() Handles _mainDialog.FormActivate
        Try
            If _initialized = False Then
                _initialized = True
                InitalizeControls()
                _continue = True
                _dialogOrder.NextDialog()
            End If
        Catch ex As Exception
            _initialized = False
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Escape acts as Finish on the done page, does nothing on the search and splash pages, and
    ''' acts as Cancel everywhere else, including during installation, where ButtonController hides
    ''' the Cancel button.
    ''' </summary>
    Private Sub MainDialog_FormKeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles _mainDialog.FormKeyDown
        Try
            Select Case keyCode
                Case System.Windows.Forms.Keys.Escape '0x1B
                    Select Case _dialogOrder.ActualDialogStatus
                        Case DialogStatus.Search,
                            DialogStatus.Splash
                            Exit Select
                        Case DialogStatus.Done
                            MainDialog_FinishClick()
                        Case Else
                            MainDialog_CancelClick()
                    End Select
            End Select
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Disable the close of the dialog with standard windows close of the form
    ''' </summary>
    ''' <param name="cancel">if = true the following steps are canceled</param>
    ''' <param name="unloadMode">it is always -1</param>
    ''' <remarks></remarks>
    Private Sub MainDialog_FormQueryUnload(ByRef cancel As Boolean, ByRef unloadMode As Short) Handles _mainDialog.FormQueryUnload
        ' During installation the installation control decides whether closing is allowed; on
        ' every other page closing is allowed.
        Try
            If _dialogOrder.ActualDialogStatus = DialogStatus.Installation Then
                _mainDialog.dcInstallation1.FormQueryUnload(cancel, unloadMode)
            Else
                cancel = False
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A page control's request to advance: the guard is forced open first, so this works even if
    ''' the continue guard was left closed.
    ''' </summary>
    Private Sub MainDialog_NextDialog() Handles _mainDialog.NextDialog
        Try
            _continue = True
            MainDialog_ContinueClick()
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' OK closes whatever _dialogCallStatus names. For Help, FreeDiscSpace and LicenseNeeded the
    ''' overlay is hidden and the current page, its buttons and its title come back, and the status
    ''' returns to None.
    ''' </summary>
    Private Sub MainDialog_OKClick() Handles _mainDialog.OkClick
        Try
            'Only one instance is called in this case.
            If _dialogCallStatus = MainTemplateEnum.DialogCallStatus.Help OrElse _
               _dialogCallStatus = MainTemplateEnum.DialogCallStatus.FreeDiscSpace OrElse _
               _dialogCallStatus = MainTemplateEnum.DialogCallStatus.LicenseNeeded Then

                If _dialogCallStatus = MainTemplateEnum.DialogCallStatus.Help Then
                    _mainDialog.dcCustomSetupHelp1.Visible = False
                ElseIf _dialogCallStatus = MainTemplateEnum.DialogCallStatus.FreeDiscSpace Then
                    _mainDialog.dcFreeDriveSpace1.Visible = False
                ElseIf _dialogCallStatus = MainTemplateEnum.DialogCallStatus.LicenseNeeded Then
                    _mainDialog.dcLicenseNeeded1.Visible = False
                End If

                _actualControl.Left = 0
                ButtonController(_dialogOrder.ActualDialogStatus)
                _actualControl.Visible = True
                SetTitleText(CType(_actualControl, IDialogUserControl).DialogTitle, CType(_actualControl, IDialogUserControl).DialogSubTitle)
                _dialogCallStatus = MainTemplateEnum.DialogCallStatus.None
            ElseIf _dialogCallStatus = MainTemplateEnum.DialogCallStatus.LicenseNeededCallSaveAs Then
                ' Licence save-as: nothing happens until the path box is non-empty and
                ' CheckNewPath accepts it. Then the browser is closed while the status still names
                ' the caller, the licence overlay returns with its buttons and title, and its text
                ' is saved to the chosen path.
                If String.IsNullOrEmpty(_mainDialog.dcBrowseDir1.TextBoxPath.Text) = False AndAlso _mainDialog.dcBrowseDir1.CheckNewPath() Then
                    HideBrowseDir()
                    _dialogCallStatus = MainTemplateEnum.DialogCallStatus.LicenseNeeded
                    ButtonController(DialogStatus.LicenseNeeded)
                    SetTitleText(_mainDialog.dcLicenseNeeded1.DialogTitle, _mainDialog.dcLicenseNeeded1.DialogSubTitle)
                    _mainDialog.dcLicenseNeeded1.SaveText(_mainDialog.dcBrowseDir1.NewPath)
                End If
                'BrowseDir in other instance is called and accept the new path
            Else
                ' Browser opened from a page: the same path check, then the chosen path is given
                ' to the page that opened it. If the check fails, the browser stays open and the
                ' status is kept.
                If String.IsNullOrEmpty(_mainDialog.dcBrowseDir1.TextBoxPath.Text) = False AndAlso _mainDialog.dcBrowseDir1.CheckNewPath() Then
                    'With this event the text value in the _dialogCallStatus will be set.
                    'In the following event the Order of the _dialogCallStatus will not change only the increment or decrement values.
                    Select Case _dialogCallStatus
                        Case MainTemplateEnum.DialogCallStatus.Record
                            _mainDialog.dcRecord1.ButtonBrowseDirClickAfter(_mainDialog.dcBrowseDir1.NewPath)
                        Case MainTemplateEnum.DialogCallStatus.CustomSetup
                            _mainDialog.dcProducts1.ButtonBrowseDirClickAfter(_mainDialog.dcBrowseDir1.NewPath)
                        Case MainTemplateEnum.DialogCallStatus.SeconCallSaveAs
                            _mainDialog.dcRichTxtInformation1.ButtonBrowseDirClickAfter(_mainDialog.dcBrowseDir1.NewPath)
                        Case MainTemplateEnum.DialogCallStatus.UserPackageSaveAs
                            _mainDialog.dcUserOrPackage1.ButtonBrowseDirClickAfter(_mainDialog.dcBrowseDir1.NewPath)
                        Case MainTemplateEnum.DialogCallStatus.LicenseNeeded
                        Case MainTemplateEnum.DialogCallStatus.LicenseNeededCallSaveAs
                    End Select
                    ' The browser is hidden while the status still names the caller, then the page
                    ' title is restored and the status cleared.
                    HideBrowseDir()
                    SetTitleText(CType(_actualControl, IDialogUserControl).DialogTitle, CType(_actualControl, IDialogUserControl).DialogSubTitle)
                    _dialogCallStatus = MainTemplateEnum.DialogCallStatus.None
                End If
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Prints only on the Secon page and only when its document file exists; the print dialog lets
    ''' the user choose pages before PrintDocument.Print runs.
    ''' </summary>
    Private Sub MainDialog_PrintClick() Handles _mainDialog.PrintClick
        Try
            If _dialogOrder.ActualDialogStatus = DialogStatus.Secon Then
                If IO.File.Exists(_mainDialog.dcRichTxtInformation1.FullPathDocument()) Then
                    _mainDialog.PrintDialog1.AllowSomePages = True
                    _mainDialog.PrintDialog1.ShowHelp = True
                    _mainDialog.PrintDialog1.Document = _mainDialog.dcRichTxtInformation1.PrintDocument
                    If _mainDialog.PrintDialog1.ShowDialog() = DialogResult.OK Then
                        _mainDialog.dcRichTxtInformation1.PrintDocument.Print()
                    End If
                Else
                    MessageBox.Show("RTF-File not found.")
                End If
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A page asks for the folder browser. The caller is recorded first, so MainDialog_OKClick can
    ''' later return the chosen path to it and MainDialog_CancelClick knows the browser is open.
    ''' </summary>
    Private Sub MainDialog_ShowBrowseDir(ByRef destinationPath As String, ByVal browseInstructionResId As ResourceId, ByVal selectBehaviour As BlBrowseDir.BrowseDirBehaviour, ByVal dialogCallStatus As MainTemplateEnum.DialogCallStatus) Handles _mainDialog.ShowBrowseDir
        Try
            _dialogCallStatus = dialogCallStatus
            BrowseDirInitialize(destinationPath, browseInstructionResId, selectBehaviour)
            _mainDialog.dcBrowseDir1.Initialize(Me.MainTemplateData)
            ' The title is set again after the browser control's Initialize, although
            ' BrowseDirInitialize already set it.
            SetTitleText(_mainDialog.dcBrowseDir1.DialogTitle, _mainDialog.dcBrowseDir1.DialogSubTitle)
            ShowBrowseDir()
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Free disk space overlay: all buttons are hidden, the overlay is shown over the current page
    ''' and only OK remains, moved to Cancel's position; MainDialog_OKClick reverses this.
    ''' </summary>
    Private Sub MainDialog_ShowFreeDriveSpace() Handles _mainDialog.ShowFreeDriveSpace
        Try
            SetAllButtonsVisible(False)
            _dialogCallStatus = MainTemplateEnum.DialogCallStatus.FreeDiscSpace
            _mainDialog.dcFreeDriveSpace1.Left = 0 'If it was set invisible
            _mainDialog.dcFreeDriveSpace1.Visible = True
            _mainDialog.dcFreeDriveSpace1.Initialize(Me.MainTemplateData)
            _actualControl.Visible = False
            SetTitleText(_mainDialog.dcFreeDriveSpace1.DialogTitle, _mainDialog.dcFreeDriveSpace1.DialogSubTitle)
            _mainDialog.cmdOK.Left = _mainDialog.cmdCancel.Left
            _mainDialog.cmdOK.Visible = True
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Help overlay, with the same pattern as the free disk space overlay.
    ''' </summary>
    Private Sub MainDialog_ShowHelp() Handles _mainDialog.ShowHelp
        Try
            SetAllButtonsVisible(False)
            _dialogCallStatus = MainTemplateEnum.DialogCallStatus.Help
            _mainDialog.dcCustomSetupHelp1.Left = 0 'If it was set invisible
            _mainDialog.dcCustomSetupHelp1.Visible = True
            _mainDialog.dcCustomSetupHelp1.Initialize(Me.MainTemplateData)
            _actualControl.Visible = False
            SetTitleText(_mainDialog.dcCustomSetupHelp1.DialogTitle, _mainDialog.dcCustomSetupHelp1.DialogSubTitle)
            _mainDialog.cmdOK.Left = _mainDialog.cmdCancel.Left
            _mainDialog.cmdOK.Visible = True
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Licence-needed overlay; its buttons (OK, SaveAs, Notepad) come from ButtonController with
    ''' the LicenseNeeded status rather than being set here.
    ''' </summary>
    Private Sub MainDialog_ShowLicenseNeeded() Handles _mainDialog.ShowLicenseNeeded
        Try
            SetAllButtonsVisible(False)
            _dialogCallStatus = MainTemplateEnum.DialogCallStatus.LicenseNeeded
            _mainDialog.dcLicenseNeeded1.Left = 0 'If it was set invisible
            _mainDialog.dcLicenseNeeded1.Visible = True
            _mainDialog.dcLicenseNeeded1.Initialize(Me.MainTemplateData)
            _actualControl.Visible = False
            SetTitleText(_mainDialog.dcLicenseNeeded1.DialogTitle, _mainDialog.dcLicenseNeeded1.DialogSubTitle)
            ButtonController(DialogStatus.LicenseNeeded)
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    Private Sub MainDialog_ShowNotepad() Handles _mainDialog.ShowNotepad
        Try
            _mainDialog.dcLicenseNeeded1.CallNotepad()
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' SaveAs comes either from the licence-needed overlay or from the Secon page. The matching
    ''' control fills the start path, the instruction text id and the select behaviour through ByRef
    ''' arguments. The status is changed to the matching CallSaveAs value, so OK and Cancel know
    ''' where to return.
    ''' </summary>
    Private Sub MainDialog_ShowSaveAs() Handles _mainDialog.ShowSaveAs
        Dim messageBlbrowse As String = String.Empty
        Dim messageBrowseInstructionTextResId As ResourceId
        Dim selectBehaviour As BlBrowseDir.BrowseDirBehaviour
        Try
            If _dialogCallStatus = MainTemplateEnum.DialogCallStatus.LicenseNeeded Then
                _dialogCallStatus = MainTemplateEnum.DialogCallStatus.LicenseNeededCallSaveAs
                _mainDialog.dcLicenseNeeded1.ButtonSaveAsClick(messageBlbrowse, messageBrowseInstructionTextResId, selectBehaviour)
            ElseIf _dialogOrder.ActualDialogStatus = DialogStatus.Secon Then
                _dialogCallStatus = MainTemplateEnum.DialogCallStatus.SeconCallSaveAs
                _mainDialog.dcRichTxtInformation1.ButtonSaveAsClick2Filename(messageBlbrowse, messageBrowseInstructionTextResId, selectBehaviour)
            End If
            BrowseDirInitialize(messageBlbrowse, messageBrowseInstructionTextResId, selectBehaviour)
            _mainDialog.dcBrowseDir1.Initialize(Me.MainTemplateData)
            ShowBrowseDir()
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fired by the welcome timer that ButtonController enables for the splash page; it advances
    ''' once, and the timer is then switched off so it does not advance again.
    ''' </summary>
    Private Sub MainDialog_TimerWelcomeTimer() Handles _mainDialog.TimerWelcomeTimer
        Try
            MainDialog_ContinueClick()
            _mainDialog.TimerWelcome.Enabled = False
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub
#End Region
#End Region

#Region "Public methods"

    ''' <summary>
    ''' Here all actions which are run, when the user clikes the done dialog are done.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DialogOrderChangeDialogDone(Optional ByVal withoutDialog As Boolean = False)
        ' Done handling in order: persist packages and the install language to the registry, then
        ' either write the silent-mode result and finish, finish at once, or show the done page.
        Try
            'We persist approp every time for all Packages it could be helpful for troubleshooting
            'Write into registry only if Setup was succesful
            'It should be placed before the log wrrite to write in into the setup.log
            If PublicVariable.PIsCancel = False AndAlso Me.MainTemplateData.Setupsini2.Params.Registry.PersistInstallPackages AndAlso PublicInstances.PCommandline.RecordMode = False Then
                ' The package write happens only for a successful run with the Setups.ini persist
                ' flag set and outside record mode.
                WriteAllPackagesInRegistry()
            End If

            ' After a successful run the language key is written whenever a PersistRegKey is
            ' configured, and the full key path is logged first.
            If PublicVariable.PIsCancel = False AndAlso Not String.IsNullOrEmpty(Me.MainTemplateData.Setupsini2.Params.DialogInstallLanguage.PersistRegKey) Then
                CommonFunction.PrintLog("  Persist language regkey=" & "SOFTWARE\Siemens\" & Me.MainTemplateData.Setupsini2.Params.DialogInstallLanguage.PersistRegKey)
                PersistRegKey()
            End If

            ' Set exit code for attended silent mode with SMC.
            ' nonattended silentmode is also recognized and autoend happens.
            If PublicInstances.PCommandline.SilentMode AndAlso PublicInstances.PCommandline.UnderSmcControl Then
                ' With UnderSmcControl in silent mode a cancel is written to the silent ini as
                ' error 1002 with a failed result; otherwise the packages are written to the
                ' registry, even if the Setups.ini persist flag is off.
                If PublicVariable.PIsCancel Then
                    SilentModeUnicode.WriteErrorGeneral(Me.MainTemplateData.Resources.GetResource(Resources.ResourceId.UserCancelledSetup))
                    SilentModeUnicode.WriteErrorCode("1002")
                    SilentModeUnicode.WriteSuccess(False)
                    SilentModeUnicode.SaveIniFile()
                Else
                    CommonFunction.PrintLog("WriteAllPackagesInRegistry")
                    ' If the block above already ran, the same packages are written again under
                    ' the same value names with a new timestamp.
                    WriteAllPackagesInRegistry()
                End If
                If PublicVariable.PIsRestartRecommended = True Then
                    ' A recommended restart is recorded in the silent ini, and the setup then
                    ' finishes without showing the done page.
                    SilentModeUnicode.WriteReboot(SilentModeUnicode.Reboot.RebootEnd)
                End If

                ButtonFinishClick(withoutDialog)
            ElseIf Not ((withoutDialog OrElse PublicVariable.PIsAutoReboot = False OrElse _mainDialog.dcDone1.OptionRestartWindowsYes.Visible = False OrElse _mainDialog.dcDone1.OptionRestartWindowsYes.Checked = False) AndAlso _
                (PublicVariable.PIsUnattendedInstall = False AndAlso PublicInstances.PCommandline.InvisibleMode = False) AndAlso _
                (SilentModeUnicode.ReadInitialized = False OrElse SilentModeUnicode.DialogDone)) OrElse PublicInstances.PCommandline.AutoEndReboot Then 'key DialogDone from silent.ini

                'We have to call the Initialize method for the Page creating of the content. 
                If withoutDialog = False Then
                    ' The branch above finishes at once unless all three groups hold and
                    ' AutoEndReboot is off: no auto reboot pending (withoutDialog, PIsAutoReboot
                    ' off, or the restart option hidden or unchecked); an attended run (not
                    ' unattended and not invisible); and the silent ini not read or asking for the
                    ' done page. Example: an unattended install fails the second group, so
                    ' ButtonFinishClick runs without the done page.
                    _mainDialog.dcDone1.InitializeOnly(Me.MainTemplateData)
                End If
                ButtonFinishClick(withoutDialog)
            Else
                ' Only here is the done page shown; with withoutDialog nothing is shown and the
                ' setup stays open.
                If withoutDialog = False Then
                    ShowActualControl(_mainDialog.dcDone1)
                    _mainDialog.dcDone1.Initialize(Me.MainTemplateData)
                End If
            End If

        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    Public Sub ButtonFinishClick(Optional ByVal withoutDialog As Boolean = False)
        ' Exit code passed to KillApplication: 0 unless the restart branch below sets 1641.
        Dim procExitCode As Integer = 0
        Try
            ' The DCOM restore runs first because it can set PIsRestartRecommended, which the
            ' restart condition below reads.
            DcomEndCheck()
            'check print out of the method WriteSilentIniCommon in the Setup.log
            If Not (PublicVariable.PIsNoRebootEnd OrElse withoutDialog = False) OrElse _
                (PublicVariable.PIsNoRebootEnd = False AndAlso (PublicVariable.PIsRestartRecommended = True AndAlso PublicInstances.PCommandline.SilentMode = True AndAlso PublicInstances.PCommandline.UnderSmcControl = False OrElse _
                (_mainDialog.dcDone1.OptionRestartWindowsYes.Visible AndAlso _mainDialog.dcDone1.OptionRestartWindowsYes.Checked))) Then
                ' The restart branch is taken when PIsNoRebootEnd is off and any of these holds:
                ' withoutDialog is True; a restart is recommended in silent mode without
                ' UnderSmcControl; or the done page's restart option is visible and checked.
                ' Example: withoutDialog True with PIsNoRebootEnd False always takes it.
                CommonFunction.PrintLog("Restart Windows.")
                procExitCode = 1641
                'It is not necessary to restart windows, if record mode is active.
                If Not (Me.MainTemplateData.IsTest OrElse PublicInstances.PCommandline.RecordMode OrElse PublicInstances.PCommandline.UnderSmcControl) Then ' Reboot used from the SMC during install.
                    ' The system reboot itself is requested only outside test mode, record mode
                    ' and UnderSmcControl; in those cases only the exit code reports the restart.
                    PublicInstances.PSystemExtensions.RebootSystem(Me.MainTemplateData.Setupsini2.Params.Reboot.DelFileBeforeReboot)
                End If
            End If
            CommonFunction.PrintLog("Log file closed.")
            'Log file closed. Stop the Setup but only if _isTest=false
            If Not Me.MainTemplateData.IsTest Then
                ' In test mode the mutex handle and the process stay, so the calling test can
                ' continue after finishing.
                CommonFunction.CloseMutexHandle()
                CommonFunction.KillApplication(procExitCode)
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub


    Public Sub DcomEndCheck()
        ' When Setups.ini enables the DCOM check, DcomChangeBack is called, and a True result
        ' marks a restart as recommended for ButtonFinishClick.
        Try
            'BLU 321949: DCOM Setting should be set back automatically
            If Me.MainTemplateData.Setupsini2.Params.Checks.ChkDcom Then
                Dim dcomHandling As New DcomHandling
                If dcomHandling.DcomChangeBack() Then
                    PublicVariable.PIsRestartRecommended = True
                End If

            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This method has to be called by the main method Setup of the module Startup.
    ''' Only if this method returns true, the main dialog will be initialized and shown to the user
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Initialize(ByRef eDialogModus As UI.DialogOrderEnums.DialogModus) As Boolean
        Dim canceled As Boolean
        ' Major OS version, used below so that the system-account check applies only above major
        ' version 5.
        Dim osVer As Integer = Environment.OSVersion.Version.Major

        Try
            ' The startup steps are combined into one multicast delegate and run one by one from
            ' GetInvocationList, because invoking the combined delegate would only return the last
            ' step's result. Order matters: InitObjects reads Setups.ini before
            ' CheckSourcePathSpace uses it, and InitMembers sets HomePath before InitReadResources
            ' looks there.
            Dim initTaskList As [Delegate] = [Delegate].Combine(New InitAction(AddressOf InitObjects), _
                New InitAction(AddressOf CheckSourcePathSpace), _
                New InitAction(AddressOf InitMembers), _
                New InitAction(AddressOf InitAppDriveDir), _
                New InitAction(AddressOf InitCommandlineChangeSetupsIniKey), _
                New InitAction(AddressOf InitReadResources), _
                New InitAction(AddressOf InitSilentMode), _
                New InitAction(AddressOf CheckPendingFileRenameOperations), _
                New InitAction(AddressOf IsAdmin))
            ' The first step that returns False stops startup, and its method name is logged.
            For Each InitFunction As InitAction In initTaskList.GetInvocationList
                If Not InitFunction() Then
                    CommonFunction.PrintLog(String.Format("{0} has failed", InitFunction.Method.Name))
                    Return False
                End If
            Next

            ' A command line the parser rejected stops startup after its collected log messages
            ' are shown.
            If (PublicInstances.PCommandline.CancelRahmensetup) Then
                MsgBox("Commandline string could be entered wrong see the log info: " & Environment.NewLine _
                    & Environment.NewLine & PublicInstances.PCommandline.LogMessages)
                Return False
            End If

            ' Must run after CheckOsVersionEx

            Dim secList As [Delegate] = [Delegate].Combine(New SimpleAction(AddressOf PrintSystemPaths), _
                New SimpleAction(AddressOf SetAppTitle), _
                New SimpleAction(AddressOf LoadMultiUsedPicture), _
                New SimpleAction(AddressOf WriteCommandlineMsg), _
                New SimpleAction(AddressOf CheckConditions))

            If secList Is Nothing Then
                CommonFunction.PrintLog(String.Format("InitFunctions has failed"))
                Return False
            End If
            ' The follow-up steps run in order; their results are not checked, so none of them can
            ' stop startup.
            For Each InitFunction As SimpleAction In secList.GetInvocationList
                InitFunction()
            Next

            ' The debug ini is read after the follow-up steps, and only if its file exists.
            InitiDebugIniFile()

            ' An update-only bundle started as a first install runs in English in OnlyUpdate mode,
            ' whatever mode the caller passed; every other case uses the caller's mode.
            If Me.MainTemplateData.Setupsini2.Params.Bundle.OnlyUpdate AndAlso PublicInstances.PCommandline.FirstInstall Then
                SilentModeUnicode.SetSetupLanguage(RsEnums.LanguageAvailableId.English, Me.MainTemplateData)
                Me.MainTemplateData.DialogOrder.Initialize(Me.MainTemplateData, UI.DialogOrderEnums.DialogModus.OnlyUpdate)
            Else
                'all other cases
                If PublicInstances.PCommandline.CheckClient Then
                    'ID 168985 Always look if only the checkclient without the clientfile has started
                    SilentModeUnicode.SetSetupLanguage(RsEnums.LanguageAvailableId.English, Me.MainTemplateData)
                End If
                Me.MainTemplateData.DialogOrder.Initialize(Me.MainTemplateData, eDialogModus)
            End If

            'Don't install on domain account for win7+
            'It should be installed with system account
            'In silent mode: system or system in the domain. Obviously SMC is running system account in the meantime and also as domain account. 
            'In interactive silent mode user try to install in job or so with psexec. Attention system account could be part of a domain also and install rahmensetup.exe with domain account
            If Me.MainTemplateData.Setupsini2.Params.Bundle.AllowSystemAccount = False OrElse (PublicInstances.PCommandline.SilentMode = False AndAlso Me.MainTemplateData.Setupsini2.Params.Bundle.AllowSystemAccount) Then
                'Deactivated for old Rahmensetups to Install RS with XP 64
                'Always look if only the checkclient without the clientfile has started
                If PublicInstances.PCommandline.CheckClient = False AndAlso osVer > 5 Then
                    '2> System Services - This session allows processing for the system account only. System Services is always 0
                    'It is the value of the current process SessionID for this process. Windows assignes these value during processcreation and it will never changed. 
                    If Process.GetCurrentProcess().SessionId() = 0 AndAlso Environment.OSVersion.Platform = PlatformID.Win32NT Then
                        ' The condition above equals Not (SilentMode And AllowSystemAccount). A
                        ' Win32NT process in session 0 is refused unless it runs silently with
                        ' AllowSystemAccount set, is a check-client run, or runs on OS major
                        ' version 5 or lower.
                        CommonFunction.PrintLog("Installation about system account is not allowed.")
                        Return False
                    End If
                End If
            End If

            ' Last gate: the bundle's Setups.ini must be reachable; InitCheckNetwork asks the user
            ' to retry until it is or until they cancel.
            If Not canceled Then
                If InitCheckNetwork() Then
                    Return True
                Else
                    CommonFunction.PrintLog("InitCheckNetwork has failed.")
                End If
            End If
            Return False
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return False
        End Try
    End Function

    Public Sub RefreshTexts()
        SetTexts()
    End Sub

    ''' <summary>
    ''' This is the title of this Rahmensetup application
    ''' </summary>
    ''' <remarks>Several Instances</remarks>
    Public Sub SetAppTitle()
        ' Uses the language-dependent application title from Setups.ini and falls back to Setup
        ' when it is empty.
        Dim messageAppTitle As String = String.Empty
        Try
            messageAppTitle = Me.MainTemplateData.Setupsini2.Params.ActualLanguageDepent.AppTitle
            If Not String.IsNullOrEmpty(messageAppTitle) Then
                Me.MainTemplateData.AppTitle = messageAppTitle
            Else
                Me.MainTemplateData.AppTitle = "Setup"
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This method is an action which is called to SubTitleId for the mainDialog
    ''' </summary>
    ''' <param name="intSubTitle">The resid of the form the render.</param>
    ''' <remarks></remarks>
    Public Sub SetSubTitle(ByRef intSubTitle As ResourceId)
        Try
            _mainDialog.lblSubTitle.Text = Me.MainTemplateData.Resources.GetResource(intSubTitle)
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Show the header without any caption or buttons on screen to inform the user
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ShowBackground()
        ' Configures the background form from Setups.ini, shows it, then shows the splash over it
        ' and waits for the configured splash timeout before returning.
        Try
            'This Form is shown in the method Form_Activate from the DialogBackground
            DialogBackground.AppTitle = Me.MainTemplateData.Setupsini2.Params.ActualLanguageDepent.AppTitle
            DialogBackground.BundleTitle = Me.MainTemplateData.Setupsini2.Params.Bundle.Title
            DialogBackground.ShowNoTitle = Me.MainTemplateData.Setupsini2.Params.Bundle.ShowNoTitle
            DialogBackground.BackgroundCaptionColor = Me.MainTemplateData.Setupsini2.Params.Background.CaptionColor
            DialogBackground.BackgroundCaptionTop = 0 'Top is always in the DialogBackground.Form_Resize
            DialogBackground.ShowTopStripe = Me.MainTemplateData.Setupsini2.Params.Background.ShowTopStripe
            If Not String.IsNullOrEmpty(Me.MainTemplateData.Setupsini2.Params.Background.Image) Then
                'If the image (external) of the bundle is not available the image in the Folder Setup should be taken
                If IO.File.Exists(Me.MainTemplateData.HomePath & Me.MainTemplateData.Setupsini2.Params.Background.Image) Then
                    DialogBackground.BackGroundImageFullPath = Me.MainTemplateData.HomePath & Me.MainTemplateData.Setupsini2.Params.Background.Image
                Else
                    DialogBackground.BackGroundImageFullPath = Path.Combine(Me.MainTemplateData.Setupsini2.Params.Bundle.BundlePath, Me.MainTemplateData.Setupsini2.Params.Background.Image)
                End If
            End If

            If Not String.IsNullOrEmpty(Me.MainTemplateData.Setupsini2.Params.Background.ImageTopStripe) Then
                'If the image (external) of the bundle is not available the image in the Folder Setup should be taken
                If IO.File.Exists(Me.MainTemplateData.HomePath & Me.MainTemplateData.Setupsini2.Params.Background.ImageTopStripe) Then
                    DialogBackground.BackGroundImage2FullPath = Me.MainTemplateData.HomePath & Me.MainTemplateData.Setupsini2.Params.Background.ImageTopStripe
                Else
                    DialogBackground.BackGroundImage2FullPath = Path.Combine(Me.MainTemplateData.Setupsini2.Params.Bundle.BundlePath, Me.MainTemplateData.Setupsini2.Params.Background.ImageTopStripe)
                End If
            End If

            'ID 312263 The position of the form can move
            DialogBackground.Initialize()
            DialogBackground.Show()
            ' DoEvents lets the background form paint before the splash is shown and the wait
            ' starts.
            Application.DoEvents()

            'ID 312263 This form can not move, it should be fix at the first position
            DialogSplash.LoadPictures(Me.MainTemplateData.HomePath, Me.MainTemplateData.Setupsini2.Params.DialogSettings.ImageSplash)
            ' The splash is shown with the background form as its owner.
            ShowForm(DialogSplash, 0, DialogBackground)
            CommonFunction.Wait(Me.MainTemplateData.Setupsini2.Params.DialogSettings.DialogSplashTimeOut)
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    Public Sub ShowMainDialog(Optional ByRef appTitle As String = "", Optional ByRef isWithBackground As Boolean = True, Optional ByVal isVisible As Boolean = True)
        Try
            ' Caption priority: the command-line WindowsCaption, then the appTitle argument, then
            ' MainTemplateData.AppTitle.
            If Not String.IsNullOrEmpty(PublicInstances.PCommandline.WindowsCaption) Then
                _mainDialog.Text = PublicInstances.PCommandline.WindowsCaption
            Else
                If Not String.IsNullOrEmpty(appTitle) Then
                    _mainDialog.Text = appTitle
                Else
                    _mainDialog.Text = Me.MainTemplateData.AppTitle
                End If
            End If
            ' Clearing _initialized makes the form's next activation start the page sequence in
            ' MainDialog_FormActivate.
            _initialized = False

            'The form must be shown in the method Form_Activate from the DialogBackground
            If isWithBackground = False Then
                ' With isWithBackground False the background form is the owner; with True it is
                ' the owner only when it exists, otherwise the command-line parent handle is used,
                ' or no owner when that handle is 0.
                _mainDialog.ShowDialog(New Win32HwndWrapper(DialogBackground.Handle))
            Else
                'If the mainDialog is without background , the normal Window handle is taken
                'The parent hwnd is taken from the silent.ini key /parent=...
                If DialogBackground Is Nothing Then
                    If PublicInstances.PCommandline.ParentHwnd <> 0 Then
                        _mainDialog.ShowDialog(New Win32HwndWrapper(New IntPtr(PublicInstances.PCommandline.ParentHwnd)))
                    Else
                        _mainDialog.ShowDialog()
                    End If
                Else
                    _mainDialog.ShowDialog(New Win32HwndWrapper(DialogBackground.Handle))
                End If
            End If

            ' ShowDialog is modal, so this line and the culture reset below run only after the
            ' main form has closed.
            Application.DoEvents()
            'language=english, because it should be save that the additional MessageBox languages works, if you change the language of the MainDialog
            Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.GetCultureInfo(&H409)
            Threading.Thread.CurrentThread.CurrentUICulture = Globalization.CultureInfo.GetCultureInfo(&H409)
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Thoose lines are done if the TestMode is ative otherwise in StartModule Setup
    ''' </summary>
    ''' <remarks>Setup.mdl is a module for the windows form for other projects TestCategories</remarks>
    Public Sub WriteCommandlineMsg()
        Dim msgTxt As String = PublicInstances.PCommandline.LogMessages
        CommonFunction.PrintLog(msgTxt, False)
    End Sub

    ''' <summary>
    ''' Reads Setups.ini into _cachedData and returns the result of Setupsini2.Initialize. In debug
    ''' mode the file comes from the command-line bundle path, otherwise from
    ''' Setupsini2.FileFullPath.
    ''' </summary>
    Public Function InitSetupsIni() As Boolean
        Try
            If CommonFunction.IsInDebugMode Then
                _cachedData.SetupsIniData = Siemens.Automation.Setup.Core.Data.Serialization.Read(Of SetupsIniData)(Path.Combine(PublicInstances.PCommandline.BundlePath, "Setups.ini"))
            Else
                _cachedData.SetupsIniData = Siemens.Automation.Setup.Core.Data.Serialization.Read(Of SetupsIniData)(Me.MainTemplateData.Setupsini2.FileFullPath)
            End If
            ' A missing Bundle section marks the old Setups.ini format: the user is told how to
            ' convert it, KillApplication is called and False is returned.
            If Not _cachedData.SetupsIniData.Bundle Is Nothing Then
                ' Setupsini2 gets its reference to the shared data before it is initialized.
                Me.MainTemplateData.Setupsini2.MainData = Me.MainTemplateData
                Return Me.MainTemplateData.Setupsini2.Initialize(_cachedData.SetupsIniData)
            Else
                'ID 322274
                MsgBox("Your bundle has an old Setups.ini format. " & Environment.NewLine _
                    & "- Please call the Setup.exe with command /convert" & Environment.NewLine _
                    & "   e.g. 'Setup.exe /convert'." & Environment.NewLine _
                    & "- Rahmensetup will convert your Setups.ini and your SSF Files into new format. " & Environment.NewLine _
                    & "- Please check if you have write access to this files in the" & Environment.NewLine _
                    & "  bundle path = " & PublicInstances.PCommandline.BundlePath & Environment.NewLine _
                    & "- Rahmensetup will be closed.", MsgBoxStyle.OkOnly, "Rahmensetup Info")
                CommonFunction.KillApplication()
                Return False
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return False
        End Try
    End Function
#End Region

#Region "Private methods"

    ''' <summary>
    ''' Appends the resource text for messageId in the given language to message, separated by a
    ''' blank line, and returns the result. It switches the resource language to that language and
    ''' leaves it there, so a later GetResource uses it too. An unknown language or an empty text
    ''' leaves message unchanged. Example: message A and text B give A, two line breaks, then B.
    ''' </summary>
    Private Function AddMessage(ByRef language As String, ByRef messageId As ResourceId, ByRef [message] As String) As String
        Dim resultString As String = String.Empty
        Try
            If Me.MainTemplateData.Resources.ExistLanguage(language) Then
                Me.MainTemplateData.Resources.SetLanguageItem(language)
                resultString = Me.MainTemplateData.Resources.GetResource(messageId)
                If Not String.IsNullOrEmpty(resultString) Then
                    If Not String.IsNullOrEmpty(message) Then
                        message = message & Environment.NewLine & Environment.NewLine
                    End If
                    [message] = [message] & resultString
                End If
            End If
            ' Callers rely on the ByRef update of message rather than on this return value.
            Return message
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Prepares the folder browser for destinationPath: refreshes the tree, sets the drive list to
    ''' the first two characters (C: for C:\Temp) and fills the path, select behaviour and
    ''' instruction text. A path shorter than two characters throws in Substring; the error is
    ''' logged and the later fields keep their previous values.
    ''' </summary>
    Private Sub BrowseDirInitialize(ByVal destinationPath As String, ByVal browseInstructionTextResId As ResourceId, ByVal selectBehaviour As BlBrowseDir.BrowseDirBehaviour)
        Try
            _mainDialog.dcBrowseDir1.DirectoryTree1.RefreshDisplay()
            _mainDialog.dcBrowseDir1.DriveList1.Text = destinationPath.Substring(0, 2)
            _mainDialog.dcBrowseDir1.TextBoxPath.Text = destinationPath
            _mainDialog.dcBrowseDir1.SelectBehaviour = selectBehaviour
            _mainDialog.dcBrowseDir1.BrowseInstructuionLabel = browseInstructionTextResId
            SetTitleText(_mainDialog.dcBrowseDir1.DialogTitle, _mainDialog.dcBrowseDir1.DialogSubTitle)
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the main buttons for a page status: everything is hidden first and Continue is
    ''' relabeled, then each case shows and enables its own set. A status without a case gets Back,
    ''' Continue and Cancel, visible and enabled.
    ''' </summary>
    Private Sub ButtonController(ByRef dialogStatus As DialogStatus)
        Try
            SetAllButtonsVisible(False)
            _mainDialog.cmdContinue.Text = Me.MainTemplateData.Resources.GetResource(ResourceId.ContinueButton)
            Select Case dialogStatus
                Case DialogStatus.Product
                    _mainDialog.cmdBack.Visible = True
                    _mainDialog.cmdContinue.Visible = True
                    _mainDialog.cmdCancel.Visible = True
                    _mainDialog.cmdBack.Enabled = True
                    _mainDialog.cmdContinue.Enabled = True
                    _mainDialog.cmdCancel.Enabled = True
                    _mainDialog.cmdHelp.Visible = True
                    ' After the defaults above, the product control sets Continue's state itself,
                    ' and the disc space button follows the Setups.ini setting.
                    _mainDialog.dcProducts1.CallEnableButtonContinue()
                    _mainDialog.cmdFreeDriveSpace.Visible = Me.MainTemplateData.Setupsini2.Params.DialogProduct.ShowDiscSpaceButton
                Case DialogStatus.Sql
                    _mainDialog.cmdContinue.Enabled = True
                    _mainDialog.cmdCancel.Enabled = True
                    _mainDialog.cmdContinue.Visible = True
                    _mainDialog.cmdCancel.Visible = True
                    _mainDialog.cmdBack.Visible = True
                    _mainDialog.cmdBack.Enabled = True
                Case DialogStatus.Done
                    ' With a client file and no cancel, the done page offers Install and Cancel
                    ' instead of Finish.
                    If String.IsNullOrEmpty(PublicInstances.PCommandline.ClientFile) = False And PublicVariable.PIsCancel = False Then
                        _mainDialog.cmdInstall.Visible = True
                        _mainDialog.cmdCancel.Visible = True
                    Else
                        _mainDialog.cmdFinish.Visible = True
                    End If
                Case DialogStatus.Splash
                    ' The splash page shows no buttons; the enabled timer moves the sequence on.
                    _mainDialog.TimerWelcome.Enabled = True
                Case DialogStatus.Welcome
                    _mainDialog.cmdContinue.Enabled = True
                    _mainDialog.cmdCancel.Enabled = True
                    _mainDialog.cmdContinue.Visible = True
                    _mainDialog.cmdCancel.Visible = True
                    _mainDialog.cmdBack.Visible = True
                    _mainDialog.cmdBack.Enabled = True
                Case DialogStatus.License
                    _mainDialog.cmdBack.Visible = True
                    _mainDialog.cmdContinue.Visible = True
                    _mainDialog.cmdCancel.Visible = True
                    _mainDialog.cmdBack.Enabled = True
                    _mainDialog.cmdCancel.Enabled = True
                    ' Continue starts disabled on the licence and term pages and is enabled later
                    ' through the form's EnableButtonContinue event.
                    _mainDialog.cmdContinue.Enabled = False
                Case DialogStatus.TermInstallation
                    _mainDialog.cmdBack.Visible = True
                    _mainDialog.cmdContinue.Visible = True
                    _mainDialog.cmdCancel.Visible = True
                    _mainDialog.cmdBack.Enabled = True
                    _mainDialog.cmdCancel.Enabled = True
                    _mainDialog.cmdContinue.Enabled = False
                Case DialogStatus.TermBundle
                    _mainDialog.cmdBack.Visible = True
                    _mainDialog.cmdContinue.Visible = True
                    _mainDialog.cmdCancel.Visible = True
                    _mainDialog.cmdBack.Enabled = True
                    _mainDialog.cmdCancel.Enabled = True
                    _mainDialog.cmdContinue.Enabled = False
                    'ID 182353 VirtualIniclient disable the check of the bundleterms only by silentmode
                    Dim generalTermCheck As Boolean = True
                    ' Without a check-client ini the general term check stays on.
                    If _MainTemplateData.CheckClientIni IsNot Nothing Then
                        generalTermCheck = _MainTemplateData.CheckClientIni.GeneralTermCheck
                    End If
                    ' Continue is enabled here only when bundle term messages exist, no client
                    ' file is given, the general term check is on and CallCheckTerms returns True;
                    ' otherwise it stays disabled.
                    If String.IsNullOrEmpty(Me.MainTemplateData.Setupsini2.TermMessages2) = False And String.IsNullOrEmpty(PublicInstances.PCommandline.ClientFile) = True And generalTermCheck = True Then
                        If Me.MainTemplateData.Setupsini2.CallCheckTerms() Then
                            _mainDialog.cmdContinue.Enabled = True
                        End If
                    End If
                Case DialogStatus.SetupLanguage
                    _mainDialog.cmdContinue.Enabled = True
                    _mainDialog.cmdCancel.Enabled = True
                    _mainDialog.cmdContinue.Visible = True
                    _mainDialog.cmdCancel.Visible = True
                Case DialogStatus.Search
                    ' The search page runs without Back, Continue or Cancel.
                    _mainDialog.cmdBack.Visible = False
                    _mainDialog.cmdContinue.Visible = False
                    _mainDialog.cmdCancel.Visible = False
                Case DialogStatus.LicenseNeeded
                    ' In the licence-needed overlay OK takes Cancel's position.
                    _mainDialog.cmdOK.Left = _mainDialog.cmdCancel.Left
                    _mainDialog.cmdOK.Visible = True
                    _mainDialog.cmdSaveAs.Visible = True
                    _mainDialog.cmdNotepad.Visible = True
                Case DialogStatus.Installation
                    ' During installation no main button is shown; Cancel can still be reached
                    ' through Escape and shown again through the EnableButtonCancel event.
                    _mainDialog.cmdCancel.Visible = False
                    _mainDialog.cmdCancel.Enabled = False
                Case DialogStatus.Secon
                    'ID 319376 The Secon Button was moved to the back position before the FreeDiscSpace of the mainDialog.
                    _mainDialog.cmdSaveAs.Left = _mainDialog.cmdFreeDriveSpace.Left - 20
                    _mainDialog.cmdSaveAs.Visible = True
                    _mainDialog.cmdPrint.Visible = True
                    _mainDialog.cmdBack.Visible = True
                    _mainDialog.cmdContinue.Visible = True
                    _mainDialog.cmdCancel.Visible = True
                    _mainDialog.cmdBack.Enabled = True
                    ' Continue follows the state of the Secon page's accept checkbox.
                    If _mainDialog.dcRichTxtInformation1.CheckBoxAccept.CheckState = CheckState.Checked Then
                        _mainDialog.cmdContinue.Enabled = True
                    Else
                        _mainDialog.cmdContinue.Enabled = False
                    End If
                    _mainDialog.cmdCancel.Enabled = True
                Case DialogStatus.ProductSelected
                    _mainDialog.cmdBack.Visible = True
                    _mainDialog.cmdContinue.Visible = True
                    _mainDialog.cmdCancel.Visible = True
                    _mainDialog.cmdBack.Enabled = True
                    _mainDialog.cmdContinue.Enabled = True
                    _mainDialog.cmdCancel.Enabled = True
                    'Default title of cmdContinue in the Designer should be Install.
                    If PublicInstances.PCommandline.RecordMode Then
                        _mainDialog.cmdContinue.Text = Me.MainTemplateData.Resources.GetResource(ResourceId.SaveBtn)
                    Else
                        _mainDialog.cmdContinue.Text = Me.MainTemplateData.Resources.GetResource(ResourceId.InstallButton)
                    End If
                Case Else
                    _mainDialog.cmdBack.Visible = True
                    _mainDialog.cmdContinue.Visible = True
                    _mainDialog.cmdCancel.Visible = True
                    _mainDialog.cmdBack.Enabled = True
                    _mainDialog.cmdContinue.Enabled = True
                    _mainDialog.cmdCancel.Enabled = True
            End Select
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the debug ini from HomePath only when its debug file exists.
    ''' </summary>
    Private Sub InitiDebugIniFile()
        Try
            If File.Exists(Me.MainTemplateData.VirtualInstIni.DebugFileFullPath) Then
                Me.MainTemplateData.VirtualInstIni.StartRead(Me.MainTemplateData.HomePath)
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Check bundle path for spaces. Which are forbidden in source path.
    ''' ID 194863 Forbidden space character in sourcepath 
    ''' </summary>
    ''' <returns>False, if space character found</returns>
    Private Function CheckSourcePathSpace() As Boolean
        ' Runs only when Setups.ini enables the space check. Example: a bundle path of \\srv\my
        ' bundle contains a space, so a message is shown and startup stops; an empty path passes.
        Dim sourcePath As String = String.Empty
        Try
            CheckSourcePathSpace = True
            If Me.MainTemplateData.Setupsini2.Params.Checks.ChkBundlePathSpace Then
                'Bundlepath is a network path or a local path. 
                sourcePath = Me.MainTemplateData.Setupsini2.Params.Bundle.BundlePath
                If Not String.IsNullOrEmpty(sourcePath) Then
                    If Not sourcePath.IndexOf(" ", StringComparison.OrdinalIgnoreCase) = -1 Then
                        MsgBox("Please start the Setup from a path without space character. Checked Path is:'" & sourcePath & "'", MsgBoxStyle.Information, "Setup")
                        Return False
                    End If
                End If
            End If

        Catch ex As Exception
            CheckSourcePathSpace = False
            CommonFunction.PrintLogError(ex)
        End Try
    End Function

    Private Function CheckConditions() As Boolean
        Try
            CheckConditions = True
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The Cancel button doesn't work until the Terms has failed.
    ''' </summary>
    ''' <returns>Returns True if at least one Product Is Selected And product has Failed. When only no failed products, the next dialog is the 
    '''license and it has not to test for license here.</returns>
    ''' <remarks></remarks>
    Private Function CheckProductsTermsFailed() As Boolean
        ' Returns True at the first product whose IsCheckTerm is False and that has a term
        ' message. In silent mode only selected products count; interactively every product
        ' counts.
        Try
            If PublicInstances.PCommandline.SilentMode Then
                'DTS 1-228336 Iso_Runtime May deploy not in silent
                'DTS 1-251433 translation of the premessage in the silentmode is always in english
                For Each ssfParam As SsfProducts2.SsfProductParams In Me.MainTemplateData.SsfMain.SsfProducts2.ListSsfParams.Values()
                    If ssfParam.IsCheckTerm = False AndAlso ssfParam.Selected AndAlso Not String.IsNullOrEmpty(ssfParam.TermMessage) Then
                        Return True
                    End If
                Next
            Else
                For Each ssfParam As SsfProducts2.SsfProductParams In Me.MainTemplateData.SsfMain.SsfProducts2.ListSsfParams.Values()
                    If ssfParam.IsCheckTerm = False AndAlso Not String.IsNullOrEmpty(ssfParam.TermMessage) Then
                        Return True
                    End If
                Next
            End If
            Return False
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the product status XML and shows the time of writing, or Error, in the form's date
    ''' box; the write result is returned.
    ''' </summary>
    Private Function CreateXmlStatusFile() As Boolean
        Dim wright As New XmlWriteProductStatus
        Try
            CreateXmlStatusFile = wright.WriteStatus(Me.MainTemplateData)
            If CreateXmlStatusFile = True Then
                _mainDialog.txtCreateXMLDate.Text = Now.ToString
            Else
                _mainDialog.txtCreateXMLDate.Text = "Error"
            End If
            Return CreateXmlStatusFile
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            CreateXmlStatusFile = False
        End Try
    End Function

    ''' <summary>
    ''' True only when Setups.ini enables Chinese and the current language equals the Chinese
    ''' constant; the Japanese, Korean and Taiwanese functions below follow the same rule for their
    ''' language.
    ''' </summary>
    Private Function EnableLanguageChinese() As Boolean
        Try
            'Use multilanguagemode in setup to write automatically the license only in chinese or german
            EnableLanguageChinese = False
            If Me.MainTemplateData.Setupsini2.Params.DialogSetupLanguage.Chinese AndAlso Me.MainTemplateData.LanguageHandling.GetCurrentLanguage = PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Chinese) Then
                Return True
            End If
            Return EnableLanguageChinese
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return False
        End Try
    End Function

    Private Function EnableLanguageJapanese() As Boolean
        Try
            If Me.MainTemplateData.Setupsini2.Params.DialogSetupLanguage.Japanese AndAlso Me.MainTemplateData.LanguageHandling.GetCurrentLanguage = PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Japanese) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return False
        End Try
    End Function

    Private Function EnableLanguageKorean() As Boolean
        Try
            If Me.MainTemplateData.Setupsini2.Params.DialogSetupLanguage.Korean AndAlso Me.MainTemplateData.LanguageHandling.GetCurrentLanguage = PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Korean) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return False
        End Try
    End Function

    Private Function EnableLanguageTaiwanese() As Boolean
        Try
            If Me.MainTemplateData.Setupsini2.Params.DialogSetupLanguage.Taiwanese AndAlso Me.MainTemplateData.LanguageHandling.GetCurrentLanguage = PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Taiwanese) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return False
        End Try
    End Function

    Private Sub HideActualControl(ByRef control As Control)
        Try
            control.Visible = False
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Call this before changing _dialogCallStatus, because it reads that status to choose the
    ''' buttons and, for the licence overlay, to keep the page under it hidden.
    ''' </summary>
    Private Sub HideBrowseDir()
        ' Brings the current page back at Left 0 and hides OK and the browser; for licence save-as
        ' the page is hidden again, so the licence overlay stays on top with its own buttons.
        Try
            _actualControl.Left = 0
            _actualControl.Visible = True
            _mainDialog.cmdOK.Visible = False
            _mainDialog.dcBrowseDir1.Visible = False
            If _dialogCallStatus = MainTemplateEnum.DialogCallStatus.LicenseNeededCallSaveAs Then
                _actualControl.Visible = False
                ButtonController(DialogStatus.LicenseNeeded)
            Else
                ButtonController(_dialogOrder.ActualDialogStatus)
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Must be done in this way executing InitializeComponent() in the Form Mainliet earlier would produce error-
    ''' </summary>
    ''' <remarks>Several Instances</remarks>
    Private Sub InitalizeControls()
        ' Hides every direct child of the form whose name starts with dc, ignoring case; controls
        ' nested inside containers are not reached by this loop.
        Dim control As Control = Nothing
        Try
            ' how should I call the filter to control all DC_ controls
            For Each control In _mainDialog.Controls
                If control.Name.StartsWith("dc", StringComparison.OrdinalIgnoreCase) Then
                    control.Visible = False
                End If
            Next
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the header and welcome images named in Setups.ini, looking first in HomePath and then
    ''' in the bundle path; a name found in neither place is skipped.
    ''' </summary>
    Private Sub LoadMultiUsedPicture()
        Dim filePath As String = String.Empty
        Try
            If Not String.IsNullOrEmpty(Me.MainTemplateData.Setupsini2.Params.DialogSettings.ImageTop) Then
                'ID 328159 It should be changed between bluebanner meta and bluebanernim
                filePath = Path.Combine(Me.MainTemplateData.HomePath, Me.MainTemplateData.Setupsini2.Params.DialogSettings.ImageTop)
                If Not File.Exists(filePath) Then
                    filePath = Path.Combine(Me.MainTemplateData.Setupsini2.Params.Bundle.BundlePath, Me.MainTemplateData.Setupsini2.Params.DialogSettings.ImageTop)
                    If Not File.Exists(filePath) Then
                        filePath = String.Empty
                    End If
                End If

                If Not String.IsNullOrEmpty(filePath) Then
                    ' The header image is kept in the shared data and also shown in the form's
                    ' header.
                    Me.MainTemplateData.TopPicture = Image.FromFile(filePath)
                    _mainDialog.imgHeader.Image = Me.MainTemplateData.TopPicture
                End If
            End If

            If Not String.IsNullOrEmpty(Me.MainTemplateData.Setupsini2.Params.DialogSettings.ImageBackground) Then
                filePath = Path.Combine(Me.MainTemplateData.HomePath, Me.MainTemplateData.Setupsini2.Params.DialogSettings.ImageBackground)
                If Not File.Exists(filePath) Then
                    filePath = Path.Combine(Me.MainTemplateData.Setupsini2.Params.Bundle.BundlePath, Me.MainTemplateData.Setupsini2.Params.DialogSettings.ImageBackground)
                    If Not File.Exists(filePath) Then
                        filePath = String.Empty
                    End If
                End If

                If Not String.IsNullOrEmpty(filePath) Then
                    ' The welcome image is only stored in the shared data here.
                    Me.MainTemplateData.WelcomePicture = Image.FromFile(filePath)
                End If
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds one message from the same resource in several languages: Japanese, simplified
    ''' Chinese, Taiwanese and Korean, each when enabled and current; if none of these applies,
    ''' German, French, Spanish and Italian; English is always appended last. Example: with Japanese
    ''' enabled and current, the result is the Japanese text, a blank line, then the English text.
    ''' </summary>
    Private Function MultiLingualMsg(ByRef messageResId As ResourceId) As String
        Dim message As String = String.Empty
        Dim langResultSet As Boolean
        Try
            If Me.EnableLanguageJapanese Then
                AddMessage("ja-JP", messageResId, [message])
                langResultSet = True
            End If

            'zh-TW only for TaiWan
            If Me.EnableLanguageChinese Then
                AddMessage("zh-CN", messageResId, [message])
                langResultSet = True
            End If
            If Me.EnableLanguageTaiwanese Then
                AddMessage("zh-TW", messageResId, [message])
                langResultSet = True
            End If

            If Me.EnableLanguageKorean Then
                AddMessage("ko-KR", messageResId, [message])
                langResultSet = True
            End If

            'For all other languages show english and german, spanish, french and italian text. 
            If langResultSet = False Then
                AddMessage("de", messageResId, [message])
                AddMessage("fr", messageResId, [message])
                AddMessage("es", messageResId, [message])
                AddMessage("it", messageResId, [message])
            End If

            ' Because AddMessage switches the resource language, English is the resource language
            ' afterwards whenever an English resource set exists.
            AddMessage("en", messageResId, [message])

            Return [message]
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return "en"
        End Try
    End Function

    ''' <summary>
    ''' Display system drive info for debugging.
    ''' </summary>
    ''' <remarks>Log output for reliable order</remarks>
    Private Sub PrintSystemPaths()
        Try
            ' Display system drive info for debugging.
            ' Log output for reliable order
            Dim messageString As String = "Paths"
            CommonFunction.PrintLogHeader(messageString)
            ' Logs the paths set by InitMembers, which runs earlier in the Initialize chain.
            messageString = "SystemDrive: " & Me.MainTemplateData.SystemDrive
            CommonFunction.PrintLog(messageString)
            messageString = "HomePath   : " & Me.MainTemplateData.HomePath
            CommonFunction.PrintLog(messageString)
            messageString = "WindowsDir : " & Me.MainTemplateData.WindowsDir
            CommonFunction.PrintLog(messageString)
            messageString = "SystemDir  : " & Me.MainTemplateData.SystemDir
            CommonFunction.PrintLog(messageString)
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    Private Sub RunCheckEnviroment()
        Try
            ' An unsupported OS version calls KillApplication with 0; the UNC start, PreCheckForIe
            ' and package checks then run with the shared data.
            If PublicInstances.POsExtensions.CheckOsVersionEx(Me.MainTemplateData) = False Then
                CommonFunction.KillApplication(0)
            End If
            PublicInstances.PEnviromentTools.CheckUncStart(Me.MainTemplateData)
            PublicInstances.PEnviromentTools.PreCheckForIe(Me.MainTemplateData)
            'This test must be done also in Debug Mode ID 270304 5.
            PublicInstances.PEnviromentTools.CheckPackage(Me.MainTemplateData)
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows or hides all main buttons and the abort message label together; ButtonController, the
    ''' overlays and the browser call it with False before showing their own set.
    ''' </summary>
    Private Sub SetAllButtonsVisible(ByRef isValue As Boolean)
        Try
            _mainDialog.cmdFreeDriveSpace.Visible = isValue
            _mainDialog.cmdHelp.Visible = isValue
            _mainDialog.cmdFinish.Visible = isValue
            _mainDialog.cmdBack.Visible = isValue
            _mainDialog.cmdContinue.Visible = isValue
            _mainDialog.cmdCancel.Visible = isValue
            _mainDialog.cmdOK.Visible = isValue
            _mainDialog.cmdFinish.Visible = isValue
            _mainDialog.cmdNotepad.Visible = isValue
            _mainDialog.cmdSaveAs.Visible = isValue
            _mainDialog.cmdSaveAs.Visible = isValue
            _mainDialog.cmdPrint.Visible = isValue
            _mainDialog.cmdInstall.Visible = isValue
            _mainDialog.lblAbordMessage.Visible = isValue
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moves focus to the element a page expects first; in the default case Continue gets focus
    ''' only if it is visible and enabled.
    ''' </summary>
    Private Sub SetFirstFocusInDialog(ByRef dialogStatus As DialogStatus)
        Try
            Select Case dialogStatus
                Case DialogStatus.ReadMe
                    _mainDialog.dcReadMe1.ButtonYesRead.Focus()
                Case DialogStatus.Installation
                    ' ButtonController hides Cancel for installation, so this takes effect only
                    ' after a page has shown it again.
                    If _mainDialog.cmdCancel.Visible AndAlso _mainDialog.cmdCancel.Enabled Then
                        _mainDialog.cmdCancel.Focus()
                    End If
                Case DialogStatus.License
                    _mainDialog.dcLicense1.CheckBoxYes.Focus()
                Case DialogStatus.LicenseProduct
                    _mainDialog.dcRichTxtInformation1.CheckBoxAccept.Focus()
                Case Else
                    If _mainDialog.cmdContinue.Visible AndAlso _mainDialog.cmdContinue.Enabled Then
                        _mainDialog.cmdContinue.Focus()
                    End If
            End Select
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' translation of MainDialog Buttons
    ''' </summary>
    ''' <remarks>Several Instances</remarks>
    Private Sub SetTexts()
        ' Relabels every main button and the abort label from the current resource language; the
        ' title colours are set to black only when Setups.ini asks for it, otherwise they stay as
        ' they are.
        Try
            If Me.MainTemplateData.Setupsini2.Params.DialogSettings.TitleFontColorIsBlack Then
                _mainDialog.lblTitle.ForeColor = ColorTranslator.FromOle(&H0&)
                _mainDialog.lblSubTitle.ForeColor = ColorTranslator.FromOle(&H0&)
            End If
            'ID 316213 In the first step the translation of the langalt.ini, if change the Mainbuttons are shpwm via MainTemplate_LanguageChanged
            _mainDialog.cmdBack.Text = Me.MainTemplateData.Resources.GetResource(ResourceId.BackButton)
            _mainDialog.cmdCancel.Text = Me.MainTemplateData.Resources.GetResource(ResourceId.CancelButton)
            _mainDialog.cmdContinue.Text = Me.MainTemplateData.Resources.GetResource(ResourceId.ContinueButton)
            _mainDialog.cmdFreeDriveSpace.Text = Me.MainTemplateData.Resources.GetResource(ResourceId.Diskspacebtn)
            _mainDialog.cmdFinish.Text = Me.MainTemplateData.Resources.GetResource(ResourceId.Donebtn) 'Done
            _mainDialog.cmdHelp.Text = Me.MainTemplateData.Resources.GetResource(ResourceId.Helpbtn)
            _mainDialog.cmdOK.Text = Me.MainTemplateData.Resources.GetResource(ResourceId.OkButton) 'Ok
            _mainDialog.cmdNotepad.Text = Me.MainTemplateData.Resources.GetResource(ResourceId.Cmdnotepad)
            _mainDialog.cmdSaveAs.Text = Me.MainTemplateData.Resources.GetResource(ResourceId.Cmdsaveas) 'Save Text As...
            _mainDialog.cmdInstall.Text = Me.MainTemplateData.Resources.GetResource(ResourceId.InstallButton)
            _mainDialog.cmdPrint.Text = Me.MainTemplateData.Resources.GetResource(ResourceId.Cmdprint) 'Print
            _mainDialog.lblAbordMessage.Text = Me.MainTemplateData.Resources.GetResource(ResourceId.Abordmessage)
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the title and subtitle from resource ids; the subtitle text passes through placeholder
    ''' substitution.
    ''' </summary>
    Private Sub SetTitleText(ByRef titleId As ResourceId, ByRef subTitleId As ResourceId)
        Try
            _mainDialog.lblTitle.Text = Me.MainTemplateData.Resources.GetResource(titleId)
            'In the DialogControl Initialize it's possible that the None value is selected, which resutls in an empty label, 
            'That the height of the title isn't lower, which looks wrong.
            If subTitleId = ResourceId.None Then
                _mainDialog.lblSubTitle.Text = String.Empty
            Else
                _mainDialog.lblSubTitle.Text = Placeholder2.CheckForPlaceholder(Me.MainTemplateData.Resources.GetResource(subTitleId))
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Makes control the current page: shows it at Left 0, hides the previous page and sets the
    ''' title, unless the control's title id is None, in which case the previous title stays.
    ''' </summary>
    Private Sub ShowActualControl(ByVal control As Control)
        Try
            control.Left = 0
            control.Visible = True
            If Not _actualControl Is Nothing Then
                _actualControl.Visible = False
            End If
            _actualControl = control
            If Not (CType(_actualControl, IDialogUserControl).DialogTitle = ResourceId.None) Then
                SetTitleText(CType(_actualControl, IDialogUserControl).DialogTitle, CType(_actualControl, IDialogUserControl).DialogSubTitle)
            End If
            ' With the AutoSystemTest option the dialog status is shown, and on the product and
            ' package pages the status XML is written each time the page becomes current.
            If Not String.IsNullOrEmpty(PublicInstances.PCommandline.AutoSystemTest) Then
                _mainDialog.txtDialogStatus.Text = "Dialog Status=" & CType(_dialogOrder.ActualDialogStatus, String)
                If _dialogOrder.ActualDialogStatus = DialogStatus.Product OrElse _dialogOrder.ActualDialogStatus = DialogStatus.Package Then
                    _mainDialog.cmdCreateXMLStatusFile.Visible = True
                    _mainDialog.txtCreateXMLDate.Visible = True
                    CreateXmlStatusFile()
                Else
                    _mainDialog.cmdCreateXMLStatusFile.Visible = False
                    _mainDialog.txtCreateXMLDate.Visible = False
                End If
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the folder browser over the current page with only Cancel and OK; OK takes Continue's
    ''' position, while the overlays put it where Cancel is.
    ''' </summary>
    Private Sub ShowBrowseDir()
        Try
            _actualControl.Visible = False
            SetAllButtonsVisible(False)
            _mainDialog.dcBrowseDir1.Left = 0 'If it was set invisible the Left value should be changed
            _mainDialog.dcBrowseDir1.Visible = True
            _mainDialog.cmdCancel.Visible = True
            _mainDialog.cmdOK.Visible = True
            _mainDialog.cmdOK.Left = _mainDialog.cmdContinue.Left
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' DTS 1014602 Get PendingFileRenameOperations and check if they exist
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckPendingFileRenameOperations() As Boolean
        ' Stops startup when the session manager's PendingFileRenameOperations value holds
        ' entries, unless the check is skipped. The result is also stored globally as
        ' PFileRenameOperationPending.
        Dim resultAll As Boolean
        Dim message As String = String.Empty
        Dim value As String = String.Empty
        Dim reg As New Registry(Registry.KnownRegPath.SystemSessionManager)

        Try
            'If record mode and first install, the consitency check must be disabled
            'Deactivation of the check for record, because the setup must be run parallel for the dynamic versions
            'Normaly it doesn't harm for record, however record is checked in the moment the first time.
            If (PublicInstances.PCommandline.RecordMode AndAlso PublicInstances.PCommandline.FirstInstall) OrElse _
                Not (Me.MainTemplateData.CheckClientIni Is Nothing AndAlso PublicInstances.PCommandline.CheckClient = False AndAlso PublicInstances.PCommandline.RebootMode = False) OrElse _
                CommonFunction.IsInDebugMode = True Then

                ' Skipped with True for a first install in record mode, whenever a check-client
                ' ini exists, the CheckClient option or reboot mode is set, or in debug mode.
                resultAll = True
            Else
                Dim systemMessage As String
                resultAll = True
                ' The NoPendingFile command-line option turns off the registry read, so resultAll
                ' stays True.
                If PublicInstances.PCommandline.NoPendingFile = False Then ' PendingFileRename check not disabled
                    value = reg.GetValue(Registry.KnownRegStringValue.PendingFileRenameOperations, Nothing)
                    If Not String.IsNullOrEmpty(value) Then
                        ' Only a value longer than five characters counts as entries; shorter
                        ' values are ignored.
                        If value.Length > 5 Then ' not empty and really filled
                            systemMessage = "!!! Pending File Rename Operations has entries. Setup stopped."
                            CommonFunction.PrintLog(systemMessage)
                            resultAll = False
                        End If
                    End If
                End If
                ' How the stop is reported: nothing in invisible mode; with UnderSmcControl in
                ' silent mode an English error and code 1000 go to the silent ini, and the process
                ' exits outside debug mode; in interactive mode a multilingual message box is
                ' shown; silent mode without UnderSmcControl shows nothing.
                If resultAll = False AndAlso PublicInstances.PCommandline.InvisibleMode = False Then
                    If PublicInstances.PCommandline.SilentMode AndAlso PublicInstances.PCommandline.UnderSmcControl Then
                        systemMessage = "en"
                        'If the next language is angaded it should forced the english control by resource id = ""
                        AddMessage(systemMessage, ResourceId.RebootRequiered, message)
                        SilentModeUnicode.ReadAutoIni(Me.MainTemplateData, True) 'Raautoxx.ini
                        ' The AddMessage call above switched the resource language to English, so
                        ' this error text is English; its line breaks become spaces for the
                        ' one-line ini value.
                        SilentModeUnicode.WriteErrorGeneral(Replace(Me.MainTemplateData.Resources.GetResource(ResourceId.RebootRequiered), Environment.NewLine, " ", 1, -1, CompareMethod.Binary))
                        SilentModeUnicode.WriteErrorCode(ExitCodePendingRenameFileName)
                        SilentModeUnicode.SaveIniFile()
                        If CommonFunction.IsInDebugMode = False Then
                            StaticFunctions.ExitCodeProcess(ExitCodePendingRenameFileName)
                        End If
                    ElseIf PublicInstances.PCommandline.SilentMode = False Then
                        'If the language is changed to Japanese or all other Asiatic languages (zh-TW, ko-KR) the next message must be displayed in Japanese and english
                        message = MultiLingualMsg(ResourceId.RebootRequiered)
                        If EnableLanguageJapanese() Then
                            CustomMessageBox.Show(message, "Setup", MsgBoxStyle.OkOnly, MessageBoxIcon.Error, MsgBoxStyle.OkOnly)
                        ElseIf EnableLanguageChinese() Then
                            CustomMessageBox.Show(message, "Setup", MsgBoxStyle.OkOnly, MessageBoxIcon.Error, MsgBoxStyle.OkOnly)
                        ElseIf EnableLanguageTaiwanese() Then
                            CustomMessageBox.Show(message, "Setup", MsgBoxStyle.OkOnly, MessageBoxIcon.Error, MsgBoxStyle.OkOnly)
                        ElseIf EnableLanguageKorean() Then
                            CustomMessageBox.Show(message, "Setup", MsgBoxStyle.OkOnly, MessageBoxIcon.Error, MsgBoxStyle.OkOnly)
                        Else
                            CustomMessageBox.Show(message, "Setup", MsgBoxStyle.OkOnly, MessageBoxIcon.Error, MsgBoxStyle.OkOnly)
                        End If
                    End If
                End If
            End If
            ' In the skipped cases the flag is False, since resultAll is True.
            PublicInstances.PFileRenameOperationPending = Not resultAll
            Return resultAll
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Makes the application folder the current directory. ChDrive only takes a drive letter, so it
    ''' is skipped when the folder is a UNC path; ChDir runs in both cases.
    ''' </summary>
    Private Function InitAppDriveDir() As Boolean
        Try
            ' set current folder and drive to application folder (C:\SW\setup.exe)
            ' First part to avoid problem with UNC path.
            'if we started from unc, we have unavoidably instaled RS on c drive because RS does not supported from unc path.
            If Not My.Application.Info.DirectoryPath.StartsWith("\\", System.StringComparison.OrdinalIgnoreCase) Then
                ChDrive(My.Application.Info.DirectoryPath)
            End If
            ChDir(My.Application.Info.DirectoryPath)
            Return True
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' No private helper function, because of publicinstances
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function InitCommandlineChangeSetupsIniKey() As Boolean
        ' Copies command-line settings into the Setups.ini parameters. FillOnlyRepository is
        ' always overwritten; ChkVersion8Digits can only be raised from False by the command line
        ' and is never lowered. Returns False only when no command-line object exists.
        Try
            'Command line setting have to be set before SetSetupLanguage 2 because the availability of the setupLanguage depends on the command 
            'line settings
            If Not PublicInstances.PCommandline Is Nothing Then
                Me.MainTemplateData.Setupsini2.Params.Secon.FillOnlyRepository = PublicInstances.PCommandline.SeconFillOnlyRepository
                'DTS 446317 Rahmensetup should not check version number
                'Product Configdata can have 8-digit checking
                If Me.MainTemplateData.Setupsini2.Params.Checks.ChkVersion8Digits = False Then
                    Me.MainTemplateData.Setupsini2.Params.Checks.ChkVersion8Digits = PublicInstances.PCommandline.CheckVersion8Digits
                End If
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Gives the shared data its references to the form, the page sequence and this controller.
    ''' Returns False if the form or the page sequence is missing, but still sets the controller
    ''' reference.
    ''' </summary>
    Private Function InitMainTemplateData() As Boolean
        Try
            InitMainTemplateData = True
            If Not _mainDialog Is Nothing Then
                Me.MainTemplateData.MainDialog = _mainDialog
            Else
                InitMainTemplateData = False
            End If
            If Not _dialogOrder Is Nothing Then
                Me.MainTemplateData.DialogOrder = _dialogOrder
            Else
                InitMainTemplateData = False
            End If
            Me.MainTemplateData.MainTemplate = Me
            Return InitMainTemplateData
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills the system drive, home, Windows and system folders in the shared data and mirrors them
    ''' into PublicVariable for code that reads those globals.
    ''' </summary>
    Private Function InitMembers() As Boolean
        Try
            Me.MainTemplateData.SystemDrive = Me.MainTemplateData.FileDisk.GetSystemDrive
            Me.MainTemplateData.HomePath = FileDisk.NormalizePath(My.Application.Info.DirectoryPath)
            'Folder of the rahmensetup.exe have no backslash.
            Me.MainTemplateData.WindowsDir = Me.MainTemplateData.FileDisk.WindowsDirectory
            Me.MainTemplateData.SystemDir = Me.MainTemplateData.FileDisk.SystemDirectory
            PublicVariable.PSystemDrive = Me.MainTemplateData.SystemDrive
            PublicVariable.PSystemDir = Me.MainTemplateData.SystemDir
            PublicVariable.PWindowsDir = Me.MainTemplateData.WindowsDir
            Return True
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Links objects in a fixed order, stopping at the first step that fails: shared references,
    ''' resources, global data links, Setups.ini, setup language, page controls. The setup language
    ''' step comes after Setups.ini because it reads Setupsini2.
    ''' </summary>
    Private Function InitObjects() As Boolean
        Try
            ' only initialize the objects here
            'Main has to be first in this list
            Dim objectInitializeTaskList As [Delegate] = [Delegate].Combine(New InitAction(AddressOf InitMainTemplateData), _
                New InitAction(AddressOf InitResources), _
                New InitAction(AddressOf InitSetMainTemplateData), _
                New InitAction(AddressOf InitSetupsIni), _
                New InitAction(AddressOf InitSetupLanguage), _
                New InitAction(AddressOf InitUserControls))

            If objectInitializeTaskList Is Nothing Then
                CommonFunction.PrintLog("InitFunctions has failed")
                Return False
            End If

            For Each objectInitializeFunction As InitAction In objectInitializeTaskList.GetInvocationList
                If Not objectInitializeFunction() Then
                    CommonFunction.PrintLog(String.Format("{0} has failed", objectInitializeFunction.Method.Name))
                    Return False
                End If
            Next
            Return True
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Reads the resources, preferring the bundle path's Setup folder and falling back to
    ''' HomePath's Setup folder when it holds .rulf files. When neither works, the user can retry
    ''' with OK or stop with Cancel, which returns False. An empty bundle path returns False at
    ''' once. In reboot mode CommonFunction.Wait(12) runs before the first attempt.
    ''' </summary>
    Private Function InitReadResources() As Boolean
        Dim waitCancelFlag As Boolean
        Dim waitFlag As Boolean
        Try
            InitReadResources = False
            If Not Me.MainTemplateData Is Nothing Then
                If Not Me.MainTemplateData.Resources Is Nothing Then
                    If (Not String.IsNullOrEmpty(Me.MainTemplateData.Setupsini2.Params.Bundle.BundlePath)) Then
                        If PublicInstances.PCommandline.RebootMode Then

                            'ID 320666
                            'The resources must be read afterwards because some of the resources are nessesary at the beginning of the installation
                            'and should therefore already be loaded.
                            'When a Rahmensetup reboot is required, the network is not available yet. Therefore waiting.
                            CommonFunction.Wait(12)
                        End If

                        Do
                            'Order to read the resources:
                            '1. Bundle path (maybe network) + /Setup, then homepath
                            'let it in this order because of the respective order  in the method Setup.Initialize()
                            If Directory.Exists(Path.Combine(Me.MainTemplateData.Setupsini2.Params.Bundle.BundlePath, "Setup")) Then
                                If waitFlag Then
                                    InitReadResources = True
                                    Exit Do
                                End If
                                ' When the folder under the bundle path exists, the loop ends once
                                ' the read succeeds; otherwise it reads again.
                                InitReadResources = Me.MainTemplateData.Resources.ReadResources(Path.Combine(Me.MainTemplateData.Setupsini2.Params.Bundle.BundlePath, "Setup"))
                            Else
                                ' Dir returns the first matching file name or an empty string, so
                                ' this tests for any .rulf file in HomePath\Setup.
                                If waitFlag = False AndAlso String.IsNullOrEmpty(Dir(Path.Combine(Me.MainTemplateData.HomePath, "Setup\*.rulf"))) = False Then
                                    InitReadResources = Me.MainTemplateData.Resources.ReadResources(Path.Combine(Me.MainTemplateData.HomePath, "Setup"))
                                End If
                                If InitReadResources = False Then
                                    'Retry or Cancel
                                    If MsgBox("Resourcepath not found. The network is not available. Do you want to reestablish the connection to the network?", MsgBoxStyle.OkCancel, "Setup") = MsgBoxResult.Cancel Then
                                        waitCancelFlag = True
                                    End If
                                End If
                            End If
                            ' The loop ends on Cancel, on a successful read, or when waitFlag is
                            ' set.
                            If waitCancelFlag OrElse InitReadResources OrElse waitFlag Then
                                Exit Do
                            End If
                        Loop
                    End If
                End If
            End If

            Return InitReadResources
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loops until the bundle path contains Setups.ini or the user cancels the retry message;
    ''' Cancel returns False and so fails Initialize. The message text comes from the resources,
    ''' with an English fallback when the resource is empty. An empty bundle path returns False
    ''' without asking.
    ''' </summary>
    Private Function InitCheckNetwork() As Boolean
        Dim waitCancelFlag As Boolean
        Try
            InitCheckNetwork = False
            If Not Me.MainTemplateData Is Nothing Then
                If (Not String.IsNullOrEmpty(Me.MainTemplateData.Setupsini2.Params.Bundle.BundlePath)) Then
                    Do
                        Dim messageString As String
                        'Order to read the resources:
                        '1. Bundle path (maybe network) + /Setup
                        messageString = "CheckNetwork Path: " & Me.MainTemplateData.Setupsini2.Params.Bundle.BundlePath & "Setups.ini"
                        CommonFunction.PrintLog(messageString)

                        'Check for presence of Setups.ini instead of Resource as Resource read evolves this file (set resources to msglngxx properties). Takes muuuch time if there is a network connection which is no correct one.
                        If File.Exists(Path.Combine(Me.MainTemplateData.Setupsini2.Params.Bundle.BundlePath, "Setups.ini")) Then
                            InitCheckNetwork = True
                        Else
                            messageString = Me.MainTemplateData.Resources.GetResource(ResourceId.NetworkCheck)
                            If String.IsNullOrEmpty(messageString) Then
                                messageString = "The network is not available. Do you want to reestablish the connection to the network?"
                            End If
                            CommonFunction.PrintLog("Network message: " & messageString)
                            If CustomMessageBox.Show(messageString, "Setup", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                                waitCancelFlag = True
                            End If
                        End If

                        If waitCancelFlag Or InitCheckNetwork Then
                            Exit Do
                        End If
                    Loop
                End If
            End If
            Return InitCheckNetwork
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Publishes the shared resources globally; False when there are none.
    ''' </summary>
    Private Function InitResources() As Boolean
        Try
            If Not Me.MainTemplateData.Resources Is Nothing Then
                PublicInstances.PResources = Me.MainTemplateData.Resources
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Publishes the shared data to Placeholder2, the product list and the global instances, so
    ''' code outside this class works on the same object.
    ''' </summary>
    Private Function InitSetMainTemplateData() As Boolean
        Try
            If Not Me.MainTemplateData Is Nothing Then
                Placeholder2.MainTemplateData = Me.MainTemplateData
                Me.MainTemplateData.SsfMain.SsfProducts2.MainTemplateData = Me.MainTemplateData
                PublicInstances.PMainTemplateData = Me.MainTemplateData
                PublicInstances.PSecon.MainTemplateData = Me.MainTemplateData
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Asks the command-line object for the setup language, passing Setupsini2; -1 means none could
    ''' be chosen and stops startup, and any other value becomes the language id.
    ''' </summary>
    Private Function InitSetupLanguage() As Boolean
        Try
            Dim langNumber As LanguageApiValues = PublicInstances.PCommandline.SetSetupLanguage2(Me.MainTemplateData.Setupsini2)
            If langNumber <> -1 Then
                Me.MainTemplateData.LanguageHandling.LanguageId = langNumber
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Set the setupLanguage automatically in silentmode, because this language is selected automatically in the SilentIni 
    ''' </summary>
    ''' <returns>True if initialize successful</returns>
    ''' <remarks>No private helper function, because SmcSilentModeUnicode and SilentMode </remarks>
    Private Function InitSilentMode() As Boolean
        Try
            If PublicInstances.PCommandline.SilentMode AndAlso PublicInstances.PCommandline.UnderSmcControl Then
                SilentModeUnicode.SetSetupLanguage(Me.MainTemplateData)
            End If
            Return True
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Initializes the folder browser control early and shows the dialog status box when
    ''' AutoSystemTest is set. Returns False only when the shared data is missing.
    ''' </summary>
    Private Function InitUserControls() As Boolean
        Try
            InitUserControls = False
            If Not Me.MainTemplateData Is Nothing Then
                _mainDialog.dcBrowseDir1.Initialize(Me.MainTemplateData)
                InitUserControls = True
            End If

            If Not String.IsNullOrEmpty(PublicInstances.PCommandline.AutoSystemTest) Then
                _mainDialog.txtDialogStatus.Visible = True
            End If
            Return InitUserControls
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reboot mode skips the check. Otherwise the current user must be an administrator, although
    ''' debug mode lets a non-administrator through. A non-administrator gets a five-language
    ''' notice, logged in invisible mode or shown otherwise, and False stops startup. If the shared
    ''' data or its CheckEnviroment is missing, False is returned without any notice.
    ''' </summary>
    Private Function IsAdmin() As Boolean
        Try
            IsAdmin = False
            If PublicInstances.PCommandline.RebootMode Then
                Return True
            End If

            If Not Me.MainTemplateData Is Nothing AndAlso Not Me.MainTemplateData.CheckEnviroment Is Nothing Then
                IsAdmin = General.UserIsAdministrator
                If IsAdmin = False Then
                    If CommonFunction.IsInDebugMode Then
                        Return True
                    ElseIf PublicInstances.PCommandline.InvisibleMode Then
                        CommonFunction.PrintLog("Das Setup kann nur mit Administrator-Rechten ausgeführt werden. Bitte wenden Sie sich an Ihren Administrator. Das Setup wird beendet." & Environment.NewLine _
                            & "The Setup program can only be executed by a user with administrator's rights. Contact your administrator. Setup will be closed." & Environment.NewLine _
                           & "L'installation ne peut être effectuée que par un administrateur. Veuillez vous adresser à votre administrateur. Fin de l'installation." & Environment.NewLine _
                           & "El programa Setup sólo puede ser ejecutado por un Administrador. Diríjase a su Administrador. Se termina el Setup." & Environment.NewLine _
                           & "Il Setup deve essere eseguito solo da un amministratore di rete. Si prega di rivolgersi al proprio amministratore. Il Setup viene pertanto terminato.")
                    Else
                        MsgBox("Das Setup kann nur mit Administrator-Rechten ausgeführt werden. Bitte wenden Sie sich an Ihren Administrator. Das Setup wird beendet." & Environment.NewLine & Environment.NewLine _
                            & "The Setup program can only be executed by a user with administrator's rights. Contact your administrator. Setup will be closed." & Environment.NewLine & Environment.NewLine _
                           & "L'installation ne peut être effectuée que par un administrateur. Veuillez vous adresser à votre administrateur. Fin de l'installation." & Environment.NewLine & Environment.NewLine _
                           & "El programa Setup sólo puede ser ejecutado por un Administrador. Diríjase a su Administrador. Se termina el Setup." & Environment.NewLine & Environment.NewLine _
                           & "Il Setup deve essere eseguito solo da un amministratore di rete. Si prega di rivolgersi al proprio amministratore. Il Setup viene pertanto terminato.", MsgBoxStyle.Critical, "Setup")
                    End If
                End If
            End If
            Return IsAdmin

        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return False
        End Try
    End Function


    ''' <summary>
    '''   Writes the PackagecodeXXpackagetitle into the registry for every selected package.
    ''' </summary>
    ''' <remarks>
    '''  The package title (not languagedepent) of the last setuplanguage, which was deployed is taken.
    ''' </remarks>
    Private Sub WriteAllPackagesInRegistry()
        ' Writes one pair of values for each entry in SilentModeUnicode.ListOfPackages, under the
        ' configured key in the HKLM root: Package_ plus the code, holding the title, and Package_
        ' plus the code plus _DateTime, holding one timestamp shared by the whole run.
        Dim reg As New Registry(Registry.RegView.ModeSameAsApplication)
        Try
            Dim ssfPackages As ParameterFiles.SsfFiles.SsfPackages2 = Me.MainTemplateData.SsfMain.SsfPackages2
            Dim instalPackageDateTime As Date = Now
            reg.SetRegPath(Me.MainTemplateData.Setupsini2.Params.Registry.PersistInstallPackagesRegKey, RegistryEx.MsiRootKey.HKLM)

            For Each packageInfo As String In SilentModeUnicode.ListOfPackages.GetList
                ' Example: P01;Runtime gives code P01 and title Runtime. A title containing a
                ' semicolon gives more than two parts, so the reboot-mode branch is not taken for
                ' that entry.
                Dim infos() As String = packageInfo.Split(CType(";", Char()))
                Dim packageCode As String = infos(0)
                ' Windows or Console mode has the code and the title and for autoend we need to query the title
                If PublicInstances.PCommandline.RebootMode AndAlso infos.Length = 2 Then
                    'DTS 278311 Write into the registry only in RebootMode.
                    reg.SetRegView(False)
                    reg.SetValue(Of String)("Package_" & packageCode, infos(1))
                    reg.SetValue(Of DateTime)("Package_" & packageCode & "_DateTime", instalPackageDateTime)
                    CommonFunction.PrintLog("Write into the registrykey=" & reg.CurrentRegPath _
                    & " PackageCode=" & packageCode & "DateTime=" & instalPackageDateTime)
                ElseIf ssfPackages.ListSsfParams.ContainsKey(packageCode) Then 'selected or not determines but should be empty
                    reg.SetRegView(False)
                    reg.SetValue(Of String)("Package_" & packageCode, ssfPackages.ListSsfParams.Item(packageCode).ActualLanguageDepent.Title) 'PackageTitle
                    reg.SetValue(Of DateTime)("Package_" & packageCode & "_DateTime", instalPackageDateTime)
                    CommonFunction.PrintLog("Write into the registrykey=" & reg.CurrentRegPath _
                    & " PackageCode=" & packageCode & "DateTime=" & instalPackageDateTime)
                Else
                    CommonFunction.PrintLog("Skip Packagecode=" & packageCode)
                End If
            Next
            ' An empty list only produces a log line, and nothing is written to the registry.
            If SilentModeUnicode.ListOfPackages.Count = 0 Then
                CommonFunction.PrintLog("No Packages to write into the registry.")

            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

#End Region

End Class
End Namespace
