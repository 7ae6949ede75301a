Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Microsoft.VisualBasic.MsgBoxStyle
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace Tools
    ''' <summary>
    ''' Steuert welcher Dialog angezeigt wird
    ''' </summary>
    Friend NotInheritable Class DialogOrder
#Region "Member"
        ''' <summary>
        ''' Page order for the current run. Only the Initialize* functions fill it, and NextDialog
        ''' and PreviousDialog read it by index. Nothing here clears it, so a second Initialize call
        ''' works on the pages already there.
        ''' </summary>
        Private ReadOnly _listDialog As New ArrayLong
        ''' <summary>
        ''' Index into _listDialog of the page last moved to. It starts at -1 so the first
        ''' NextDialog lands on index 0.
        ''' </summary>
        Private _dialogIndex As Integer

        Private _setupsIni As SetupsIni


        Private _isPreviousButton As Boolean

        Private _beforDialogStatus As DialogOrderEnums.DialogStatus
        Private _mainTemplateData As MainTemplateData
#End Region

#Region "Delete"
        'ok
        Private _ssfPackages As SsfPackages
        Private _ssfProducts As SsfProducts
        Private _resources As Resources

#End Region

#Region "Properties"


        ''' <summary>
        ''' Gibt jederzeit den aktuellen fenster status widere.
        ''' </summary>
        ''' <value>Status des Aktuellen Dialogs.</value>
        ''' <returns>Status des Aktuellen Dialogs.</returns>
        Public Property ActualDialogStatus() As DialogOrderEnums.DialogStatus

        ''' <summary>
        ''' Set from outside. It is read only in ShowForm: in silent mode a failed check shows the
        ''' TermInstallation page instead of passing it.
        ''' </summary>
        Public Property IsProductsTermsFailed() As Boolean
        ''' <summary>
        ''' Der zuletzt vor dem Anzeigen von ShowDialog angezeigte Dialog-Status
        ''' </summary>
        ''' <value>Status des letzten Dialogs.</value>
        ''' <returns>Status des letzten Dialogs.</returns>
        Public ReadOnly Property BeforDialogStatus() As DialogOrderEnums.DialogStatus
            Get
                Return _beforDialogStatus
            End Get
        End Property
#End Region

#Region "Constructor"
        ''' <summary>
        ''' Mindest konstrukter
        ''' </summary>
        Public Sub New()
            ' No Initialize* function adds Welcome to _listDialog, so it is the status before the
            ' first move.
            ActualDialogStatus = DialogOrderEnums.DialogStatus.Welcome
            _dialogIndex = -1
        End Sub
#End Region

#Region "Functions"
        ''' <summary>
        ''' Funktion um mit dem clickCancel im setup zu arbeiten
        ''' </summary>
        ''' <returns>true - Dialog wird geschlossen false - Dialog wird offen gelassen</returns>
        Public Function ClickCancel() As Boolean
            Try
                ' The default button is No (vbDefaultButton2), so Enter does not cancel. Any
                ' answer but Yes keeps the wizard open and returns False.
                If Msg(PublicInstances.PResources.GetResource(Resources.ResourceId.ExitMessage), vbYesNo Or vbQuestion Or vbDefaultButton2, _setupsIni.AppTitle, "", 0, -1, False) = vbYes Then
                    'dem Script sagen dass externes Ende stattgefunden hat
                    PublicVariable.PIsCancel = True

                    If ActualDialogStatus = DialogOrderEnums.DialogStatus.Package OrElse ActualDialogStatus = DialogOrderEnums.DialogStatus.Product OrElse ActualDialogStatus = DialogOrderEnums.DialogStatus.ProductSelection Then
                        RaiseEvent DialogInvisible(ActualDialogStatus)
                    End If

                    If ActualDialogStatus = DialogOrderEnums.DialogStatus.SetupLanguage Then
                        _mainTemplateData.MainDialog.dcSetupLanguage1.LockSetupLanguage = True 'Setup Language Dialog kann nicht mehr zurückgeändert werden
                    End If

                    'status setzen dass setup komplett ist
                    ActualDialogStatus = DialogOrderEnums.DialogStatus.Done
                    ' On Done, ShowForm raises ChangeDialog(Done). In record mode on a first
                    ' install with OnlyUpdateBundle it also writes the auto INI, even on cancel.
                    ShowForm()
                    Return True
                End If
                Return False
            Catch ex As Exception
                ' An exception returns False, so the caller keeps the wizard open.
                PrintLogError("DialogOrder", "ClickCancel", "", Nothing)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Unlike ClickCancel, nothing is asked. The message is shown with the given buttons and
        ''' its result is ignored. Setup always moves to Done with PIsCancel set. The text comes
        ''' from _resources, so Initialize must have run.
        ''' </summary>
        Public Sub ClickCancel2(ByRef resourceId As Resources.ResourceId, ByRef buttons As MsgBoxStyle)
            Try
                ' Placeholders in the resource text are replaced before MakeMultipleLine formats
                ' it.
                Msg((CommonFunction.MakeMultipleLine(PublicInstances.PPlaceholder.CheckForPlaceholder(_resources.GetResource(resourceId), True))), buttons, _setupsIni.AppTitle, "", 0, -1, False)

                'dem Script sagen dass externes Ende stattgefunden hat
                PublicVariable.PIsCancel = True

                If ActualDialogStatus = DialogOrderEnums.DialogStatus.Package OrElse ActualDialogStatus = DialogOrderEnums.DialogStatus.Product OrElse ActualDialogStatus = DialogOrderEnums.DialogStatus.ProductSelection Then
                    RaiseEvent DialogInvisible(ActualDialogStatus)
                End If

                'status setzen dass setup komplett ist
                ActualDialogStatus = DialogOrderEnums.DialogStatus.Done
                ShowForm()
            Catch ex As Exception
                PrintLogError("DialogOrder", "ClickCancel2", "", Nothing)
            End Try
        End Sub

        ''' <summary>
        ''' Must run before the other members, because it sets _setupsIni, _resources and
        ''' _mainTemplateData, which ClickCancel, the Add* subs and ShowForm read. Returns False
        ''' only when an exception is caught; every Initialize* path returns True.
        ''' </summary>
        Public Function Initialize(ByRef mainTemplateData As MainTemplateData, ByRef dialogModus As DialogOrderEnums.DialogModus) As Boolean
            Try
                _mainTemplateData = mainTemplateData
                _ssfPackages = mainTemplateData.SsfMain.SsfPackages
                _ssfProducts = mainTemplateData.SsfMain.SsfProducts
                _setupsIni = mainTemplateData.Setupsini
                _resources = mainTemplateData.Resources

                Select Case dialogModus
                    Case DialogOrderEnums.DialogModus.Reboot
                        Return InitializeReboot()
                    ' Invisible and Silent share one page list.
                    Case DialogOrderEnums.DialogModus.Invisible
                        Return InitializeSilent()
                    Case DialogOrderEnums.DialogModus.Record
                        ' Recording an update-only bundle uses a shorter list with no install
                        ' pages.
                        If _setupsIni.OnlyUpdateBundle Then
                            Return InitializeRecordOnlyUpdateBundle()
                        End If
                        Return InitializeRecord()
                    Case DialogOrderEnums.DialogModus.ClientFile
                        Return InitializeClientFile()
                    Case DialogOrderEnums.DialogModus.Silent
                        Return InitializeSilent()
                    Case DialogOrderEnums.DialogModus.OnlyUpdate
                        Return InitializeOnlyUpdate()
                    Case DialogOrderEnums.DialogModus.Install
                        Return InitializeInstall()
                    ' Any other mode gets the full install list.
                    Case Else
                        Return InitializeInstall()
                End Select

            Catch ex As Exception
                PrintLogError("DialogOrder", "Initialize", "", Nothing)
                Return False
            End Try
        End Function

        Public Function IsPreviousButton() As Boolean
            Return _isPreviousButton
        End Function

        ''' <summary>
        ''' Moves one entry forward and shows it. Only Package and Product are hidden on leaving;
        ''' ProductSelection stays visible. _isPreviousButton is cleared so that pages skipped on
        ''' the way are passed forwards.
        ''' </summary>
        Public Sub NextDialog()
            Try
                RaiseEvent BeforeNextDialogShown(ActualDialogStatus)
                _beforDialogStatus = ActualDialogStatus

                If _beforDialogStatus = DialogOrderEnums.DialogStatus.Package OrElse _beforDialogStatus = DialogOrderEnums.DialogStatus.Product Then
                    RaiseEvent DialogInvisible(_beforDialogStatus)
                End If

                _isPreviousButton = False
                _dialogIndex += 1
                ActualDialogStatus = _listDialog(_dialogIndex)

                ShowForm()
            Catch ex As Exception
                PrintLogError("DialogOrder", "NextDialog", "", Nothing)
            End Try
        End Sub

        Public Sub PreviousDialog()
            Try

                ' With only one setup language, Back does nothing while the entry at the current
                ' index is SetupLanguage. No events are raised and the index stays.
                If _listDialog(_dialogIndex) = DialogOrderEnums.DialogStatus.SetupLanguage AndAlso _mainTemplateData.OnlyOneSetupLanguage = True Then
                    Exit Sub
                End If

                RaiseEvent BeforePreviousDialogShown(ActualDialogStatus)
                _beforDialogStatus = ActualDialogStatus

                ' Set before the index moves, so ShowForm passes skipped pages backwards. Pages
                ' shown only when moving forward (Search, Secon, LicenseProduct, LicenseProduct2
                ' and the TermInstallation message) are passed over too.
                _isPreviousButton = True
                _dialogIndex -= 1

                ActualDialogStatus = _listDialog(_dialogIndex)

                ShowForm()

            Catch ex As Exception
                PrintLogError("DialogOrder", "PreviousDialog", "", Nothing)
            End Try

        End Sub

#Region "AddDialog"
        Private Sub AddCustomSetup()
            _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.CustomSetup)
        End Sub

        Private Sub AddDoneDialog()
            _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.Done)
        End Sub

        Private Sub AddIdentificationDialog()
            If _setupsIni.ShowUserRegistrationForm Then
                _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.Identification)
            End If
        End Sub

        Private Sub AddInformationDialog()
            If Not String.IsNullOrEmpty(_setupsIni.GetInformationFile) Then
                _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.Information)
            End If
        End Sub

        Private Sub AddInstallationDialog()
            _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.Installation)
        End Sub

        Private Sub AddInstallTypeDialog()
            If _setupsIni.ShowInstallTypDialog Then
                _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.Installtype)
            End If
        End Sub

        Private Sub AddLanguagesDialog()
            _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.Languages)
        End Sub

        Private Sub AddLicenseDialog()
            If Not String.IsNullOrEmpty(_setupsIni.GetLicenseFile) Then
                _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.License)
            End If
        End Sub

        Private Sub AddLicenseProductDialog()
            _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.LicenseProduct)
        End Sub

        Private Sub AddLicenseProduct2Dialog()
            _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.LicenseProduct2)
        End Sub

        Private Sub AddProductSelectionDialog()
            If _setupsIni.ShowProductSelection Then
                _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.ProductSelection)
            End If
        End Sub

        Private Sub AddReadMeDialog()
            If Not String.IsNullOrEmpty(_setupsIni.GetReadmeFile) Then
                _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.ReadMe)
            End If
        End Sub

        Private Sub AddRecordDialog()
            ' Skipped when the command line already gives a RecordPath, even in record mode.
            If (_setupsIni.ShowRecordForm OrElse PublicInstances.PCommandline.RecordMode) AndAlso String.IsNullOrEmpty(PublicInstances.PCommandline.RecordPath) Then
                _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.Record)
            End If
        End Sub

        Private Sub AddSearchDialog()
            _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.Search)
        End Sub

        Private Sub AddSeconDialog()
            If _setupsIni.ShowSecurityChangeListDialog Then
                _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.Secon)
            End If
        End Sub

        Private Sub AddSqlDialog()
            _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.Sql)
        End Sub

        Private Sub AddSetupLanguageDialog()
            _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.SetupLanguage)
        End Sub

        Private Sub AddSetupTypeDialog()
            _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.Setuptype)
        End Sub

        ''' <summary>
        ''' Runs while the list is built, so CloseSetup can be raised before any page is shown. With
        ''' a client file, the page is added only when the general term check fails; its text
        ''' becomes TermMessages, with each %%CRLF%% turned into Environment.NewLine. Without a
        ''' client file, nothing happens unless CallCheckTerms is False.
        ''' </summary>
        Private Sub AddTermBundleDialog()
            Try
                If Not String.IsNullOrEmpty(PublicInstances.PCommandline.ClientFile) Then
                    'Clientfile

                    If Not _mainTemplateData.CheckClientIni.GeneralTermCheck Then
                        _mainTemplateData.Setupsini.TermMessages = _mainTemplateData.CheckClientIni.GeneralTermMessage.Replace("%%CRLF%%", Environment.NewLine)
                        _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.TermBundle)
                    End If
                ElseIf Not _setupsIni.CallCheckTerms Then
                    ' Under SMC with a RaAutoFullPath, the failure goes out through CloseSetup. In
                    ' silent mode it is logged and closes setup. Only an interactive run gets the
                    ' page.
                    If PublicInstances.PCommandline.UnderSmcControl AndAlso Not String.IsNullOrEmpty(PublicInstances.PCommandline.RaAutoFullPath) Then
                        'under SMC schickt Terms(bundle)(TermMessagesTypeIsBundle) fail nach SMC
                        RaiseEvent CloseSetup(DialogOrderEnums.DialogStatus.TermInstallation, _setupsIni.TermMessages2)
                    Else
                        If PublicInstances.PCommandline.SilentMode Then
                            PrintLog(_setupsIni.TermMessages2)
                            RaiseEvent CloseSetup(DialogOrderEnums.DialogStatus.TermInstallation, _setupsIni.TermMessages2)
                        Else
                            _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.TermBundle)
                        End If
                    End If
                End If
            Catch ex As Exception
                PrintLogError("DialogOrder", "AddTermBundleDialog", "", Nothing)
            End Try
        End Sub

        Private Sub AddTermInstallationDialog()
            _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.TermInstallation)
        End Sub

        Private Sub AddUserOrPackageDialog()
            If _setupsIni.ShowPackageUserTypDialog Then
                _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.UserOrPackage)
            End If
        End Sub

        Private Sub AddWelcome2Dialog()
            _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.Welcome2)
        End Sub

       
#End Region

#Region "Dialog-Modus"
        ''' <summary>
        ''' Record order. It has no LicenseProduct2 or Installation page, so nothing is installed.
        ''' ProductSelection, when listed, writes the auto INI before Done.
        ''' </summary>
        Private Function InitializeRecord() As Boolean
            AddSetupLanguageDialog()
            AddTermBundleDialog()
            AddWelcome2Dialog()
            AddReadMeDialog()
            AddRecordDialog()
            AddSearchDialog()
            AddLicenseDialog()
            AddInformationDialog()
            AddInstallTypeDialog()
            AddIdentificationDialog()
            AddLanguagesDialog()
            AddUserOrPackageDialog()
            AddSetupTypeDialog()
            AddTermInstallationDialog()
            AddCustomSetup()
            AddLicenseProductDialog()
            AddSqlDialog()
            AddSeconDialog()
            AddProductSelectionDialog()
            AddDoneDialog()

            Return True
        End Function

        ''' <summary>
        ''' Same as InitializeRecord without the Record page.
        ''' </summary>
        Private Function InitializeClientFile() As Boolean
            AddSetupLanguageDialog()
            AddTermBundleDialog()
            AddWelcome2Dialog()
            AddReadMeDialog()
            AddSearchDialog()
            AddLicenseDialog()
            AddInformationDialog()
            AddInstallTypeDialog()
            AddIdentificationDialog()
            AddLanguagesDialog()
            AddUserOrPackageDialog()
            AddSetupTypeDialog()
            AddTermInstallationDialog()
            AddCustomSetup()
            AddLicenseProductDialog()
            AddSqlDialog()
            AddSeconDialog()
            AddProductSelectionDialog()
            AddDoneDialog()

            Return True
        End Function

        ''' <summary>
        ''' Full interactive order, and the only list with LicenseProduct2. Installation sits just
        ''' before Done, so every choice is made first.
        ''' </summary>
        Private Function InitializeInstall() As Boolean
            AddSetupLanguageDialog()
            AddTermBundleDialog()
            AddWelcome2Dialog()
            AddReadMeDialog()
            AddRecordDialog()
            AddSearchDialog()
            AddLicenseDialog()
            AddInformationDialog()
            AddInstallTypeDialog()
            AddIdentificationDialog()
            AddLanguagesDialog()
            AddUserOrPackageDialog()
            AddSetupTypeDialog()
            AddTermInstallationDialog()
            AddCustomSetup()
            AddLicenseProductDialog()
            AddLicenseProduct2Dialog()
            AddSqlDialog()
            AddSeconDialog()
            AddProductSelectionDialog()
            AddInstallationDialog()
            AddDoneDialog()
            Return True
        End Function

        ''' <summary>
        ''' After a reboot only the installation and the final page remain.
        ''' </summary>
        Private Function InitializeReboot() As Boolean
            AddInstallationDialog()
            AddDoneDialog()
            Return True
        End Function

        ''' <summary>
        ''' No choice pages. TermBundle and TermInstallation stay so term failures can stop the run.
        ''' </summary>
        Private Function InitializeSilent() As Boolean
            AddTermBundleDialog()
            AddSearchDialog()
            AddTermInstallationDialog()
            AddInstallationDialog()
            AddDoneDialog()
            Return True
        End Function

        ''' <summary>
        ''' Same pages as InitializeSilent.
        ''' </summary>
        Private Function InitializeOnlyUpdate() As Boolean
            AddTermBundleDialog()
            AddSearchDialog()
            AddTermInstallationDialog()
            AddInstallationDialog()
            AddDoneDialog()
            Return True
        End Function

        ''' <summary>
        ''' License comes before Search here, unlike the other lists. With no Installation page, the
        ''' auto INI is written on the Done page.
        ''' </summary>
        Private Function InitializeRecordOnlyUpdateBundle() As Boolean
            AddSetupLanguageDialog()
            AddTermBundleDialog()
            AddWelcome2Dialog()
            AddReadMeDialog()
            AddRecordDialog()
            AddLicenseDialog()
            AddSearchDialog()
            AddInformationDialog()

            AddIdentificationDialog()

            AddLanguagesDialog()
            AddDoneDialog()
            Return True
        End Function
#End Region

        ''' <summary>
        ''' Called by ShowForm when a page is skipped while moving back. It hides the page left
        ''' before, makes the skipped page current and steps back once more. PreviousDialog then
        ''' records the skipped page as BeforDialogStatus.
        ''' </summary>
        Private Sub PreviousDialog2(ByRef intFormName As DialogOrderEnums.DialogStatus)
            Try
                ' The enum's zero value is never hidden.
                If _beforDialogStatus <> 0 Then
                    RaiseEvent DialogInvisible(_beforDialogStatus)
                End If

                ActualDialogStatus = intFormName

                PreviousDialog()
            Catch ex As Exception
                PrintLogError("DialogOrder", "PreviousDialog2", "", Nothing)
            End Try
        End Sub

#Region "Funktionen für die Exepanded Form"

        ''' <summary>
        ''' Skipped pages are passed by calling NextDialog or PreviousDialog2 from inside this
        ''' method. A run of skipped pages therefore recurses once per page, until some page raises
        ''' ChangeDialog or CloseSetup. _isPreviousButton picks the direction, so one rule skips a
        ''' page both forwards and back.
        ''' </summary>
        Private Sub ShowForm()
            Try
                '---- Bevor Der Dialog angezeigt wird.
                ' Hier soll eigentlich geprüft werden ob Packages und Produkte angezeigt werden müssen.
                RaiseEvent BeforeShowDialog(ActualDialogStatus)

                '----- Dialog wird anzegezeigt

                Select Case ActualDialogStatus

                    Case DialogOrderEnums.DialogStatus.TermInstallation
                        ' Recording a first install passes this page in both directions.
                        If PublicInstances.PCommandline.RecordMode AndAlso PublicInstances.PCommandline.FirstInstall Then
                            'Record Installation

                            If _isPreviousButton Then
                                PreviousDialog2(DialogOrderEnums.DialogStatus.TermInstallation)
                            Else
                                NextDialog()
                            End If
                        Else
                            'Silent Installation
                            If PublicInstances.PCommandline.SilentMode AndAlso PublicVariable.PIsShowTermInstallation AndAlso PublicInstances.PCommandline.UnderSmcControl Then
                                ' A non-empty CheckAppTermErrPackages closes setup with that text.
                                If Not String.IsNullOrEmpty(_ssfProducts.CheckAppTermErrPackages) Then
                                    'under SMC schickt Terms(bundle)(TermMessagesTypeIsBundle) fail nach SMC
                                    RaiseEvent CloseSetup(DialogOrderEnums.DialogStatus.TermInstallation, _ssfProducts.CheckAppTermErrPackages)
                                Else
                                    'User can Agree to the License by changing the INI-File (term value)
                                    NextDialog()
                                End If

                            ElseIf PublicInstances.PCommandline.SilentMode AndAlso IsProductsTermsFailed Then
                                'in silent mode Tremminstall Dialog ohne Message anzeigen
                                RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.TermInstallation)

                            ElseIf PublicVariable.PIsShowTermInstallation AndAlso _setupsIni.ShowTermMessageDialog AndAlso Not PublicVariable.PIsDontShowTerm AndAlso PublicVariable.PInstallType <> RsEnums.InstallType.Uninstallation AndAlso Not _isPreviousButton Then
                                ' Shown only when moving forward and not uninstalling; Back passes
                                ' it.
                                RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.TermInstallation)

                            Else
                                If _isPreviousButton Then
                                    PreviousDialog2(DialogOrderEnums.DialogStatus.TermInstallation)
                                Else
                                    NextDialog()
                                End If
                            End If
                        End If

                    Case DialogOrderEnums.DialogStatus.TermBundle
                        ' Silent under SMC, bundle terms close setup with TermMessages instead of
                        ' showing the page. There is no skip branch, so Back also stops here.
                        If PublicInstances.PCommandline.UnderSmcControl AndAlso PublicInstances.PCommandline.SilentMode Then
                            RaiseEvent CloseSetup(DialogOrderEnums.DialogStatus.TermBundle, _mainTemplateData.Setupsini.TermMessages)
                        Else
                            RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.TermBundle)
                        End If

                    Case DialogOrderEnums.DialogStatus.UserOrPackage
                        ' Passed for uninstall and update.
                        If PublicVariable.PInstallType = RsEnums.InstallType.Uninstallation OrElse PublicVariable.PInstallType = RsEnums.InstallType.UpdateInstallation Then
                            If _isPreviousButton Then
                                PreviousDialog2(DialogOrderEnums.DialogStatus.UserOrPackage)
                            Else
                                NextDialog()
                            End If
                        Else
                            RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.UserOrPackage)
                        End If

                    Case DialogOrderEnums.DialogStatus.Record
                        RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.Record)

                    Case DialogOrderEnums.DialogStatus.Installtype
                        If PublicInstances.PCommandline.RecordMode AndAlso PublicInstances.PCommandline.FirstInstall Then
                            'Record Installation

                            If _isPreviousButton Then
                                PreviousDialog2(DialogOrderEnums.DialogStatus.Installtype)
                            Else
                                NextDialog()
                            End If
                        Else
                            RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.Installtype)
                        End If

                    Case DialogOrderEnums.DialogStatus.Done
                        ' An update-only recording has no Installation page, so the auto INI is
                        ' written here.
                        If PublicInstances.PCommandline.RecordMode AndAlso PublicInstances.PCommandline.FirstInstall AndAlso _setupsIni.OnlyUpdateBundle Then
                            PublicInstances.PSilentMode.CreateAutoIni2(PublicVariable.PRecordFilePath, _mainTemplateData)
                        End If

                        RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.Done)

                    Case DialogOrderEnums.DialogStatus.ProductSelection
                        ' Skipped for uninstall and in record mode. Going forward in record mode
                        ' writes the auto INI first; going back does not.
                        If PublicVariable.PInstallType = RsEnums.InstallType.Uninstallation OrElse PublicInstances.PCommandline.RecordMode Then
                            If _isPreviousButton Then
                                PreviousDialog2(DialogOrderEnums.DialogStatus.ProductSelection)
                            Else
                                If PublicInstances.PCommandline.RecordMode Then
                                    PublicInstances.PSilentMode.CreateAutoIni2(PublicVariable.PRecordFilePath, _mainTemplateData)
                                End If

                                NextDialog()
                            End If
                        Else
                            RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.ProductSelection)
                        End If

                    Case DialogOrderEnums.DialogStatus.Welcome
                        RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.Welcome)

                    Case DialogOrderEnums.DialogStatus.SetupLanguage
                        RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.SetupLanguage)

                    Case DialogOrderEnums.DialogStatus.ReadMe
                        RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.ReadMe)

                    Case DialogOrderEnums.DialogStatus.Welcome2
                        ' Welcome2 is always listed; ShowSecondWelcomeForm decides here whether it
                        ' appears.
                        If _setupsIni.ShowSecondWelcomeForm Then
                            RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.Welcome2)
                        Else
                            If _isPreviousButton Then
                                PreviousDialog2(DialogOrderEnums.DialogStatus.Welcome2)
                            Else
                                NextDialog()
                            End If
                        End If

                    Case DialogOrderEnums.DialogStatus.Secon
                        ' Shown only moving forward and not when uninstalling.
                        If PublicInstances.PSecon.ShowSeconDialog AndAlso PublicVariable.PInstallType <> RsEnums.InstallType.Uninstallation AndAlso Not _isPreviousButton Then
                            RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.Secon)
                        Else
                            If _isPreviousButton Then
                                PreviousDialog2(DialogOrderEnums.DialogStatus.Secon)
                            Else
                                NextDialog()
                            End If
                        End If

                    Case DialogOrderEnums.DialogStatus.License
                        RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.License)

                    Case DialogOrderEnums.DialogStatus.LicenseProduct
                        ' LicenseProduct needs at least one licence and LicenseProduct2 at least
                        ' two. With one licence the first shows and the second is skipped. Both
                        ' show only when moving forward.
                        If PublicInstances.PLicenseProductList.LicenseList.Count > 0 AndAlso PublicVariable.PInstallType <> RsEnums.InstallType.Uninstallation AndAlso Not _isPreviousButton Then
                            RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.LicenseProduct)
                        Else
                            If _isPreviousButton Then
                                PreviousDialog2(DialogOrderEnums.DialogStatus.LicenseProduct)
                            Else
                                NextDialog()
                            End If
                        End If

                    Case DialogOrderEnums.DialogStatus.LicenseProduct2
                        If PublicInstances.PLicenseProductList.LicenseList.Count > 1 AndAlso PublicVariable.PInstallType <> RsEnums.InstallType.Uninstallation AndAlso Not _isPreviousButton Then
                            RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.LicenseProduct2)
                        Else
                            If _isPreviousButton Then
                                PreviousDialog2(DialogOrderEnums.DialogStatus.LicenseProduct2)
                            Else
                                NextDialog()
                            End If
                        End If

                    Case DialogOrderEnums.DialogStatus.Sql
                        ' Shown in both directions while ShowSqlDialog is set.
                        If PublicInstances.PSqlDialogInfos.ShowSqlDialog Then
                            RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.Sql)
                        Else
                            If _isPreviousButton Then
                                PreviousDialog2(DialogOrderEnums.DialogStatus.Sql)
                            Else
                                NextDialog()
                            End If
                        End If

                    Case DialogOrderEnums.DialogStatus.Information
                        RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.Information)

                    Case DialogOrderEnums.DialogStatus.Search
                        ' Shown only when moving forward, so Back never lands on the search page.
                        If _isPreviousButton Then
                            PreviousDialog2(DialogOrderEnums.DialogStatus.Search)
                        Else
                            RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.Search)
                        End If

                    Case DialogOrderEnums.DialogStatus.Identification
                        If PublicVariable.PInstallType = RsEnums.InstallType.Uninstallation OrElse PublicVariable.PInstallType = RsEnums.InstallType.UpdateInstallation Then
                            If _isPreviousButton Then
                                PreviousDialog2(DialogOrderEnums.DialogStatus.Identification)
                            Else
                                NextDialog()
                            End If
                        Else
                            RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.Identification)
                        End If

                    Case DialogOrderEnums.DialogStatus.Languages
                        ' For example, three common languages on a fresh install whose setup
                        ' language is not the program language show the page; one language skips
                        ' it. On update the page shows only with ShowLanguageDialogInUpdate.
                        If (_mainTemplateData.CommonLanguages.Length >= 2 AndAlso Not _setupsIni.SetupLanguageIsProgramLanguage AndAlso PublicVariable.PInstallType <> RsEnums.InstallType.Uninstallation AndAlso PublicVariable.PInstallType <> RsEnums.InstallType.UpdateInstallation) OrElse (PublicVariable.PInstallType = RsEnums.InstallType.UpdateInstallation AndAlso _setupsIni.ShowLanguageDialogInUpdate) Then
                            RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.Languages)

                        Else
                            If _isPreviousButton Then
                                PreviousDialog2(DialogOrderEnums.DialogStatus.Languages)
                            Else
                                NextDialog()
                            End If
                        End If

                    Case DialogOrderEnums.DialogStatus.Package
                        ' Shown only when packages exist, the INI does not suppress the page, and
                        ' this is neither an update, a user install nor an uninstall.
                        If Not _setupsIni.ShowNoPackageFormWhenPackageExist AndAlso _ssfPackages.Count > 0 AndAlso (Not PublicVariable.PIsUpdate AndAlso Not PublicVariable.PIsUserInstallSelected AndAlso PublicVariable.PInstallType <> RsEnums.InstallType.UpdateInstallation AndAlso PublicVariable.PInstallType <> RsEnums.InstallType.Uninstallation) Then
                            RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.Package)
                        Else
                            If _isPreviousButton Then
                                PreviousDialog2(DialogOrderEnums.DialogStatus.Package)
                            Else
                                NextDialog()
                            End If
                        End If

                    Case DialogOrderEnums.DialogStatus.Product
                        ' Recording a first install passes this page in both directions.
                        If PublicInstances.PCommandline.RecordMode AndAlso PublicInstances.PCommandline.FirstInstall Then
                            If _isPreviousButton Then
                                PreviousDialog2(DialogOrderEnums.DialogStatus.Product)
                            Else
                                NextDialog()
                            End If
                        Else
                            RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.Product)
                        End If


                    Case DialogOrderEnums.DialogStatus.Installation

                        ' Silent runs outside SMC with an app term error set PIsSilentBreak and go
                        ' straight on without installing. Record mode writes the auto INI and
                        ' never shows this page.
                        If PublicInstances.PCommandline.SilentMode AndAlso Not PublicInstances.PCommandline.UnderSmcControl Then
                            If _mainTemplateData.IsAppTermErr Then 'condition variable via app term (if true then skip installation)
                                PublicVariable.PIsSilentBreak = True
                                NextDialog()
                            Else
                                RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.Installation)
                            End If
                        ElseIf PublicInstances.PCommandline.RecordMode Then
                            PublicInstances.PSilentMode.CreateAutoIni2(PublicVariable.PRecordFilePath, _mainTemplateData)
                            NextDialog()
                        Else
                            RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.Installation)
                        End If
                End Select
            Catch ex As Exception
                PrintLogError("DialogOrder", "ShowForm", "", Nothing)
            End Try
        End Sub
#End Region 'Funktionen für die Exepanded Form

#End Region

#Region "Events"
        ''' <summary>
        ''' ChangeDialog is raised for each page that is actually shown. Skipped pages raise only
        ''' BeforeShowDialog and the before-move events.
        ''' </summary>
        Public Event ChangeDialog(ByRef dialogStatus As DialogOrderEnums.DialogStatus)
        Public Event DialogInvisible(ByRef dialogStatus As DialogOrderEnums.DialogStatus)
        Public Event BeforeNextDialogShown(ByRef dialogStatus As DialogOrderEnums.DialogStatus)
        Public Event BeforePreviousDialogShown(ByRef dialogStatus As DialogOrderEnums.DialogStatus)
        Public Event BeforeShowDialog(ByRef dialogStatus As DialogOrderEnums.DialogStatus)
        Public Event CloseSetup(ByRef dialogStatus As DialogOrderEnums.DialogStatus, ByRef message As String)
#End Region
    End Class
End Namespace
