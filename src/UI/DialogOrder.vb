Namespace UI
''' <summary>
''' Decides which wizard pages appear and in what order. Each Initialize variant builds the page
''' list once, and NextDialog and PreviousDialog step through it by index. ShowForm either displays
''' the current page or skips it in the same direction.
''' </summary>
Public NotInheritable Class DialogOrder

#Region "Events"

    ''' <summary>
    ''' The host displays a page only when ChangeDialog is raised. The other events let it react to
    ''' leaving, hiding or closing. The status is passed ByRef to every handler.
    ''' </summary>
    Public Event BeforeNextDialogShown(ByRef dialogStatus As DialogOrderEnums.DialogStatus)
    Public Event BeforePreviousDialogShown(ByRef dialogStatus As DialogOrderEnums.DialogStatus)
    Public Event BeforeShowDialog(ByRef dialogStatus As DialogOrderEnums.DialogStatus)
    Public Event ChangeDialog(ByRef dialogStatus As DialogOrderEnums.DialogStatus)
    Public Event CloseSetup(ByRef dialogStatus As DialogOrderEnums.DialogStatus, ByRef message As String)
    Public Event DialogInvisible(ByRef dialogStatus As DialogOrderEnums.DialogStatus)

#End Region

#Region "Variables"

    Private _beforDialogStatus As DialogOrderEnums.DialogStatus
    ''' <summary>
    ''' Starts at -1 so that the first NextDialog lands on the first page in the list, at index 0.
    ''' </summary>
    Private _dialogIndex As Integer = -1
    ''' <summary>
    ''' Records the direction of the last move. A page that does not apply reads it to keep skipping
    ''' the same way: NextDialog when moving forward, PreviousDialog2 when moving back.
    ''' </summary>
    Private _isPreviousButton As Boolean
    ''' <summary>
    ''' The order of the Add calls in each Initialize variant is the page order. Every variant adds
    ''' Done last.
    ''' </summary>
    Private ReadOnly _listDialog As New Tools.ArrayLong
    Private _mainTemplateData As Main.MainTemplateData
    Private _resources As ParameterFiles.IniFiles.Resources
    Private _setupsIni As ParameterFiles.IniFiles.SetupsIni2
    Private _ssfPackages As ParameterFiles.SSFFiles.SsfPackages2
    Private _ssfProducts As ParameterFiles.SSFFiles.SsfProducts2

    ''' <summary>
    ''' Splash is not added by any Initialize variant, so the first NextDialog always replaces it
    ''' with list entry 0.
    ''' </summary>
    Public Property ActualDialogStatus() As DialogOrderEnums.DialogStatus = DialogOrderEnums.DialogStatus.Splash

    Public ReadOnly Property BeforDialogStatus() As DialogOrderEnums.DialogStatus
        Get
            Return _beforDialogStatus
        End Get
    End Property

    ''' <summary>
    ''' Set from outside. In this class it is read only by the TermInstallation page, where in
    ''' silent mode it forces that page to be shown.
    ''' </summary>
    Public Property IsProductsTermsFailed() As Boolean

#End Region

#Region "Functions"

    ''' <summary>
    ''' Returns True only when the user confirms with Yes. Any other answer, or an exception (which
    ''' is logged), leaves the wizard where it is and returns False.
    ''' </summary>
    Public Function ClickCancel() As Boolean
        Try

            Select Case CustomMessageBox.Show(StaticClasses.PublicInstances.PResources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.ExitMessage),
                                              _setupsIni.Params.ActualLanguageDepent.AppTitle, MsgBoxStyle.YesNo, MessageBoxIcon.Question, MsgBoxStyle.DefaultButton2)

                Case MsgBoxResult.Yes

                    StaticClasses.PublicVariable.PIsCancel = True

                    If ActualDialogStatus = DialogOrderEnums.DialogStatus.Package OrElse ActualDialogStatus = DialogOrderEnums.DialogStatus.Product OrElse
                        ActualDialogStatus = DialogOrderEnums.DialogStatus.ProductSelected Then
                        ' These pages are hidden explicitly before Done is shown.
                        RaiseEvent DialogInvisible(ActualDialogStatus)
                    End If

                    If ActualDialogStatus = DialogOrderEnums.DialogStatus.SetupLanguage Then
                        ' Stops the setup-language page from acting on its selection once setup is
                        ' being cancelled.
                        _mainTemplateData.MainDialog.dcSetupLanguage1.LockSetupLanguage = True
                    End If

                    ' Jumps straight to Done without moving _dialogIndex, so the list position
                    ' still points at the page that was cancelled.
                    ActualDialogStatus = DialogOrderEnums.DialogStatus.Done
                    ShowForm()

                    Return True

                Case Else : Return False
            End Select

        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shows the message, then cancels unconditionally. The button the user clicks has no effect on
    ''' the outcome. Unlike ClickCancel, it does not lock the setup-language page.
    ''' </summary>
    Public Sub ClickCancel2(ByRef resourceId As ParameterFiles.IniFiles.Resources.ResourceId, ByRef buttons As MsgBoxStyle)

        Try

            ' Placeholders in the resource text are replaced before the text is split into
            ' multiple lines.
            CustomMessageBox.Show(StaticClasses.CommonFunction.MakeMultipleLine(StaticClasses.Placeholder2.CheckForPlaceholder(_resources.GetResource(resourceId), True)),
                                  _setupsIni.Params.ActualLanguageDepent.AppTitle, buttons, MessageBoxIcon.None, MsgBoxStyle.OkOnly)

            StaticClasses.PublicVariable.PIsCancel = True

            If ActualDialogStatus = DialogOrderEnums.DialogStatus.Package OrElse ActualDialogStatus = DialogOrderEnums.DialogStatus.Product OrElse
                ActualDialogStatus = DialogOrderEnums.DialogStatus.ProductSelected Then
                RaiseEvent DialogInvisible(ActualDialogStatus)
            End If
            ActualDialogStatus = DialogOrderEnums.DialogStatus.Done
            ShowForm()

        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Must run before any navigation, because it stores the data that ClickCancel, NextDialog and
    ''' ShowForm use. Returns False only if building the list throws.
    ''' </summary>
    Public Function Initialize(ByRef mainTemplateData As Main.MainTemplateData, ByRef dialogModus As DialogOrderEnums.DialogModus) As Boolean
        Try

            _mainTemplateData = mainTemplateData
            _ssfPackages = mainTemplateData.SsfMain.SsfPackages2
            _ssfProducts = mainTemplateData.SsfMain.SsfProducts2
            _setupsIni = mainTemplateData.Setupsini2
            _resources = mainTemplateData.Resources

            Select Case dialogModus

                Case DialogOrderEnums.DialogModus.Reboot : Return InitializeReboot()
                ' Invisible and Silent build the same list.
                Case DialogOrderEnums.DialogModus.Invisible : Return InitializeSilent()
                Case DialogOrderEnums.DialogModus.Record
                    ' A record run on an update-only bundle uses a shorter list with no
                    ' install-type, user/package, custom, license-product, SQL or security pages.
                    If _setupsIni.Params.Bundle.OnlyUpdate Then : Return InitializeRecordOnlyUpdateBundle()
                    Else : Return InitializeRecord()
                    End If
                Case DialogOrderEnums.DialogModus.ClientFile : Return InitializeClientFile()
                Case DialogOrderEnums.DialogModus.Silent : Return InitializeSilent()
                Case DialogOrderEnums.DialogModus.OnlyUpdate : Return InitializeOnlyUpdate()
                Case DialogOrderEnums.DialogModus.Install : Return InitializeInstall()
                ' Any unlisted mode falls back to the full install list.
                Case Else : Return InitializeInstall()

            End Select

        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
            Return False
        End Try
    End Function

    Public Function IsPreviousButton() As Boolean
        Return _isPreviousButton
    End Function

    Public Sub NextDialog()
        Try

            ' Raised while ActualDialogStatus is still the page being left.
            RaiseEvent BeforeNextDialogShown(ActualDialogStatus)

            _beforDialogStatus = ActualDialogStatus

            If _beforDialogStatus = DialogOrderEnums.DialogStatus.Package OrElse _beforDialogStatus = DialogOrderEnums.DialogStatus.Product Then
                RaiseEvent DialogInvisible(_beforDialogStatus)
            End If

            _isPreviousButton = False

            ' The index is advanced before the lookup. When a page skips itself, ShowForm calls
            ' back into here, so a run of skipped pages is walked recursively.
            _dialogIndex += 1
            ActualDialogStatus = _listDialog.Item(_dialogIndex)
            ShowForm()
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    Public Sub PreviousDialog()
        Try

            ' With only one setup language, Back on the setup-language entry does nothing.
            If _listDialog.Item(_dialogIndex) = DialogOrderEnums.DialogStatus.SetupLanguage AndAlso _mainTemplateData.OnlyOneSetupLanguage Then Exit Sub

            RaiseEvent BeforePreviousDialogShown(ActualDialogStatus)

            _beforDialogStatus = ActualDialogStatus

            _isPreviousButton = True

            ' On a run of skipped pages this is reached repeatedly through PreviousDialog2, moving
            ' one entry back each time.
            _dialogIndex -= 1

            ActualDialogStatus = _listDialog.Item(_dialogIndex)
            ShowForm()
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

#End Region

#Region "Private"

    Private Sub AddCustomSetup()
        _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.Product)
    End Sub

    Private Sub AddDoneDialog()
        _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.Done)
    End Sub

    Private Sub AddIdentificationDialog()
        If _setupsIni.Params.DialogIdentification.ShowDialog Then
            _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.Identification)
        End If
    End Sub

    Private Sub AddInformationDialog()
        _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.Information)
    End Sub

    Private Sub AddInstallationDialog()
        _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.Installation)
    End Sub

    Private Sub AddInstallTypeDialog()
        If _setupsIni.Params.DialogInstallType.ShowDialog Then
            _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.Installtype)
        End If
    End Sub

    Private Sub AddLanguagesDialog()                           ' AddLanguagesDialog
        _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.Languages)
    End Sub

    Private Sub AddLicenseDialog()
        _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.License)
    End Sub

    Private Sub AddLicenseProductDialog()
        _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.LicenseProduct)
    End Sub

    Private Sub AddLicenseProduct2Dialog()
        _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.LicenseProduct2)
    End Sub

    Private Sub AddProductSelectionDialog()
        If _setupsIni.Params.DialogProductSelected.ShowDialog Then
            _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.ProductSelected)
        End If
    End Sub

    Private Sub AddReadMeDialog()
        _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.ReadMe)
    End Sub

    Private Sub AddRecordDialog()                           ' AddRecordDialog
        ' Added only when no record path came from the command line. Either the ini or
        ' command-line record mode can request it.
        If (_setupsIni.Params.DialogRecord.ShowDialog OrElse StaticClasses.PublicInstances.PCommandline.RecordMode) AndAlso String.IsNullOrEmpty(StaticClasses.PublicInstances.PCommandline.RecordPath) Then
            _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.Record)
        End If
    End Sub

    Private Sub AddSearchDialog()
        _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.Search)
    End Sub

    Private Sub AddSeconDialog()
        If _setupsIni.Params.DialogSecurity.ShowDialog Then
            _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.Secon)
        End If
    End Sub
    Private Sub AddSqlDialog()
        _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.Sql)
    End Sub

    Private Sub AddSetupLanguageDialog()                           ' AddSetupLanguageDialog
        _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.SetupLanguage)
    End Sub

    Private Sub AddSetupTypeDialog()    'Setuptypes (Custom Setups)
        _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.Package)
    End Sub

    ''' <summary>
    ''' Decides whether a failed or warning bundle terms check shows the TermBundle page, ends setup
    ''' through CloseSetup, or only writes to the log.
    ''' </summary>
    Private Sub AddTermBundleDialog()
        Try

            If Not String.IsNullOrEmpty(StaticClasses.PublicInstances.PCommandline.ClientFile) Then

                If Not _mainTemplateData.CheckClientIni.GeneralTermCheck Then
                    ' Turns the %%CRLF%% markers in the client-file message into real line breaks
                    ' before the message is shown.
                    _mainTemplateData.Setupsini2.TermMessages = _mainTemplateData.CheckClientIni.GeneralTermMessage.Replace("%%CRLF%%", Environment.NewLine)
                    _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.TermBundle)
                End If

            Else

                If Not _setupsIni.CallCheckTerms() Then

                    ' Under SMC control with a RaAutoFullPath, a failed check ends setup instead
                    ' of showing a page.
                    If StaticClasses.PublicInstances.PCommandline.UnderSmcControl AndAlso Not String.IsNullOrEmpty(StaticClasses.PublicInstances.PCommandline.RaAutoFullPath) Then
                        RaiseEvent CloseSetup(DialogOrderEnums.DialogStatus.TermInstallation, _setupsIni.TermMessages2)
                    Else

                        ' In silent mode the failure is logged and setup is closed, because no
                        ' page can be shown.
                        If StaticClasses.PublicInstances.PCommandline.SilentMode Then
                            StaticClasses.CommonFunction.PrintLog(_setupsIni.TermMessages2, True)
                            RaiseEvent CloseSetup(DialogOrderEnums.DialogStatus.TermInstallation, _setupsIni.TermMessages2)

                        Else : _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.TermBundle)
                        End If
                    End If

                Else

                    If _setupsIni.CallCheckTerms Then
                        ' The check passed but left messages. These are surfaced only when not
                        ' under SMC control and without a RaAutoFullPath: logged in silent mode,
                        ' otherwise shown on the TermBundle page.
                        If Not StaticClasses.PublicInstances.PCommandline.UnderSmcControl AndAlso String.IsNullOrEmpty(StaticClasses.PublicInstances.PCommandline.RaAutoFullPath) AndAlso Not String.IsNullOrEmpty(_setupsIni.TermMessages2) Then
                            If StaticClasses.PublicInstances.PCommandline.SilentMode Then
                                StaticClasses.CommonFunction.PrintLog(_setupsIni.TermMessages2, True)
                            Else
                                _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.TermBundle)
                            End If
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    Private Sub AddTermInstallationDialog()
        _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.TermInstallation)
    End Sub

    Private Sub AddUserOrPackageDialog()
        If _setupsIni.Params.DialogPackageUser.ShowDialog Then
            _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.UserOrPackage)
        End If
    End Sub

    Private Sub AddWelcome2Dialog()         'Welcome
        _listDialog.AddWithExistTest(DialogOrderEnums.DialogStatus.Welcome)
    End Sub

    ''' <summary>
    ''' Has no Installation page and no second license-product page, so a record run goes from
    ''' product selection straight to Done.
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
    ''' Like the record list but with no Record page, in addition to having no Installation or
    ''' second license-product page.
    ''' </summary>
    Private Function InitializeClientFile() As Boolean                  ' InitializeClientFile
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

    Private Function InitializeReboot() As Boolean
        AddInstallationDialog()
        AddDoneDialog()

        Return True
    End Function

    ''' <summary>
    ''' Also used for Invisible mode. Its pages match InitializeOnlyUpdate exactly.
    ''' </summary>
    Private Function InitializeSilent() As Boolean
        AddTermBundleDialog()
        AddSearchDialog()
        AddTermInstallationDialog()
        AddInstallationDialog()
        AddDoneDialog()

        Return True
    End Function

    Private Function InitializeOnlyUpdate() As Boolean
        AddTermBundleDialog()
        AddSearchDialog()
        AddTermInstallationDialog()
        AddInstallationDialog()
        AddDoneDialog()

        Return True
    End Function

    ''' <summary>
    ''' In this list License comes before Search, unlike the other variants.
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

    ''' <summary>
    ''' Hides the page recorded as left (unless it is None) and then steps one entry further back.
    ''' After a chain of skips, that recorded page is the last one skipped.
    ''' </summary>
    Private Sub PreviousDialog2(ByRef intFormName As DialogOrderEnums.DialogStatus)
        Try
            If _beforDialogStatus <> DialogOrderEnums.DialogStatus.None Then
                RaiseEvent DialogInvisible(_beforDialogStatus)
            End If
            ActualDialogStatus = intFormName

            PreviousDialog()
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")

        End Try
    End Sub

    ''' <summary>
    ''' Every branch either raises ChangeDialog, closes setup, or moves on through NextDialog or
    ''' PreviousDialog2. A page that skips itself therefore recurses until some page is displayed.
    ''' </summary>
    Private Sub ShowForm()
        Dim strDialogStatus As String = String.Empty
        Try

            RaiseEvent BeforeShowDialog(ActualDialogStatus)

            Select Case ActualDialogStatus
                'Page 0

                Case DialogOrderEnums.DialogStatus.Done : RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.Done)
                'Page 1
                Case DialogOrderEnums.DialogStatus.Identification
                    ' Identification is skipped for uninstall-only and update-only runs.
                    If StaticClasses.PublicVariable.PInstallType = Tools.RsEnums.InstallType.OnlyUninstall OrElse StaticClasses.PublicVariable.PInstallType = Tools.RsEnums.InstallType.OnlyUpdate Then
                        If _isPreviousButton Then
                            PreviousDialog2(DialogOrderEnums.DialogStatus.Identification)
                        Else : NextDialog()
                        End If
                    Else : RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.Identification)
                    End If
                    'Page 2
                Case DialogOrderEnums.DialogStatus.Information
                    If String.IsNullOrEmpty(_setupsIni.InformationFile) Then
                        If _isPreviousButton Then
                            PreviousDialog2(DialogOrderEnums.DialogStatus.Information)
                        Else : NextDialog()
                        End If
                    Else : RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.Information)
                    End If

                    'Page 3
                Case DialogOrderEnums.DialogStatus.Installation

                    ' In silent mode outside SMC, an application terms error sets PIsSilentBreak
                    ' and skips installation, moving on to Done.
                    If StaticClasses.PublicInstances.PCommandline.SilentMode AndAlso Not StaticClasses.PublicInstances.PCommandline.UnderSmcControl Then
                        If _mainTemplateData.IsAppTermErr Then
                            StaticClasses.PublicVariable.PIsSilentBreak = True
                            NextDialog()
                        Else : RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.Installation)
                        End If
                    Else
                        ' A record run never shows the installation page.
                        If StaticClasses.PublicInstances.PCommandline.RecordMode Then : NextDialog()
                        Else : RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.Installation)
                        End If
                    End If

                    'Page 4
                Case DialogOrderEnums.DialogStatus.Installtype
                    ' Skipped only on the first install of a record run.
                    If StaticClasses.PublicInstances.PCommandline.RecordMode AndAlso StaticClasses.PublicInstances.PCommandline.FirstInstall Then
                        If _isPreviousButton Then
                            PreviousDialog2(DialogOrderEnums.DialogStatus.Installtype)
                        Else : NextDialog()
                        End If
                    Else : RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.Installtype)
                    End If
                    'Page 5
                Case DialogOrderEnums.DialogStatus.Languages
                    ' AndAlso binds tighter than OrElse. The page shows either for a normal
                    ' install with two or more common languages not already taken from the
                    ' setup-language page, or for any update-only run whose ini sets
                    ' ShowInUpdateMode. For example, an update-only run with ShowInUpdateMode and
                    ' one common language still shows it.
                    If _mainTemplateData.CommonLanguages.Length >= 2 AndAlso Not _setupsIni.Params.DialogSetupLanguage.IsInstallLanguage AndAlso Not StaticClasses.PublicVariable.PInstallType = Tools.RsEnums.InstallType.OnlyUninstall AndAlso
                        Not StaticClasses.PublicVariable.PInstallType = Tools.RsEnums.InstallType.OnlyUpdate OrElse
                        StaticClasses.PublicVariable.PInstallType = Tools.RsEnums.InstallType.OnlyUpdate AndAlso _setupsIni.Params.DialogInstallLanguage.ShowInUpdateMode Then
                        RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.Languages)
                    Else
                        If _isPreviousButton Then
                            PreviousDialog2(DialogOrderEnums.DialogStatus.Languages)
                        Else : NextDialog()
                        End If
                    End If
                    'Page 6
                Case DialogOrderEnums.DialogStatus.License
                    If String.IsNullOrEmpty(_setupsIni.LicenseFile) Then
                        If _isPreviousButton Then
                            PreviousDialog2(DialogOrderEnums.DialogStatus.License)
                        Else : NextDialog()
                        End If
                    Else : RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.License)
                    End If
                    'Page 8
                Case DialogOrderEnums.DialogStatus.LicenseProduct
                    ' Needs at least one license entry, with 2 or more required for the second
                    ' page. Because of the Not _isPreviousButton test, Back always passes over
                    ' both pages.
                    If StaticClasses.PublicInstances.PLicenseProductList.LicenseList.Count > 0 AndAlso StaticClasses.PublicVariable.PInstallType <> Tools.RsEnums.InstallType.OnlyUninstall AndAlso Not _isPreviousButton Then
                        RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.LicenseProduct)
                    Else
                        If _isPreviousButton Then
                            PreviousDialog2(DialogOrderEnums.DialogStatus.LicenseProduct)
                        Else : NextDialog()
                        End If
                    End If
                    'Page 9
                Case DialogOrderEnums.DialogStatus.LicenseProduct2
                    If StaticClasses.PublicInstances.PLicenseProductList.LicenseList.Count > 1 AndAlso StaticClasses.PublicVariable.PInstallType <> Tools.RsEnums.InstallType.OnlyUninstall AndAlso Not _isPreviousButton Then
                        RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.LicenseProduct2)
                    Else
                        If _isPreviousButton Then
                            PreviousDialog2(DialogOrderEnums.DialogStatus.LicenseProduct2)
                        Else : NextDialog()
                        End If
                    End If
                Case DialogOrderEnums.DialogStatus.Package
                    ' Every condition must hold. A user install, an update, an uninstall-only or
                    ' an update-only run all skip the package page.
                    If _setupsIni.Params.DialogPackage.ShowDialog AndAlso _ssfPackages.ListSsfParams.Count > 0 AndAlso Not StaticClasses.PublicVariable.PIsUpdate AndAlso Not StaticClasses.PublicVariable.PIsUserInstallSelected AndAlso
                        StaticClasses.PublicVariable.PInstallType <> Tools.RsEnums.InstallType.OnlyUpdate AndAlso Not StaticClasses.PublicVariable.PInstallType = Tools.RsEnums.InstallType.OnlyUninstall Then
                        RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.Package)
                    Else
                        If _isPreviousButton Then
                            PreviousDialog2(DialogOrderEnums.DialogStatus.Package)
                        Else : NextDialog()
                        End If
                    End If
                Case DialogOrderEnums.DialogStatus.Product
                    RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.Product)
                Case DialogOrderEnums.DialogStatus.ProductSelected
                    ' Skipped for uninstall-only runs and for record mode.
                    If StaticClasses.PublicVariable.PInstallType = Tools.RsEnums.InstallType.OnlyUninstall OrElse StaticClasses.PublicInstances.PCommandline.RecordMode Then
                        If _isPreviousButton Then
                            PreviousDialog2(DialogOrderEnums.DialogStatus.ProductSelected)
                        Else : NextDialog()
                        End If
                    Else : RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.ProductSelected)
                    End If
                Case DialogOrderEnums.DialogStatus.ReadMe
                    If Not String.IsNullOrEmpty(_setupsIni.ReadMeFile) Then
                        RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.ReadMe)
                    Else
                        If _isPreviousButton Then
                            PreviousDialog2(DialogOrderEnums.DialogStatus.ReadMe)
                        Else : NextDialog()
                        End If
                    End If
                Case DialogOrderEnums.DialogStatus.Record : RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.Record)
                Case DialogOrderEnums.DialogStatus.Search
                    ' Forward always shows Search, but Back always skips over it to the previous
                    ' entry.
                    If _isPreviousButton Then
                        PreviousDialog2(DialogOrderEnums.DialogStatus.Search)
                    Else : RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.Search)
                    End If
                Case DialogOrderEnums.DialogStatus.Secon
                    ' Like the license-product pages, Back always passes over the security page.
                    If StaticClasses.PublicInstances.PSecon.ShowSeconDialog AndAlso StaticClasses.PublicVariable.PInstallType <> Tools.RsEnums.InstallType.OnlyUninstall AndAlso Not _isPreviousButton Then
                        RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.Secon)
                    Else
                        If _isPreviousButton Then
                            PreviousDialog2(DialogOrderEnums.DialogStatus.Secon)
                        Else : NextDialog()
                        End If
                    End If
                Case DialogOrderEnums.DialogStatus.SetupLanguage : RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.SetupLanguage)
                Case DialogOrderEnums.DialogStatus.Splash : RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.Splash)
                Case DialogOrderEnums.DialogStatus.Sql
                    If StaticClasses.PublicInstances.PSqlDialogInfos.ShowSqlDialog Then
                        RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.Sql)
                    Else
                        If _isPreviousButton Then
                            PreviousDialog2(DialogOrderEnums.DialogStatus.Sql)
                        Else : NextDialog()
                        End If
                    End If
                Case DialogOrderEnums.DialogStatus.TermBundle
                    ' Silent under SMC control, reaching this page ends setup with the term
                    ' messages instead of showing them.
                    If StaticClasses.PublicInstances.PCommandline.UnderSmcControl AndAlso StaticClasses.PublicInstances.PCommandline.SilentMode Then
                        RaiseEvent CloseSetup(DialogOrderEnums.DialogStatus.TermBundle, _mainTemplateData.Setupsini2.TermMessages)
                    Else : RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.TermBundle)
                    End If
                Case DialogOrderEnums.DialogStatus.TermInstallation

                    ' Skipped only on the first install of a record run.
                    If StaticClasses.PublicInstances.PCommandline.RecordMode AndAlso StaticClasses.PublicInstances.PCommandline.FirstInstall Then
                        If _isPreviousButton Then
                            PreviousDialog2(DialogOrderEnums.DialogStatus.TermInstallation)
                        Else : NextDialog()
                        End If
                    Else

                        ' Silent under SMC: an empty result from CheckAppTermErrPackages
                        ' continues, while any text closes setup with that text as the message.
                        If StaticClasses.PublicInstances.PCommandline.SilentMode AndAlso StaticClasses.PublicVariable.PIsShowTermInstallation AndAlso StaticClasses.PublicInstances.PCommandline.UnderSmcControl Then
                            strDialogStatus = _ssfProducts.CheckAppTermErrPackages()

                            If String.IsNullOrEmpty(strDialogStatus) Then : NextDialog()
                            Else
                                RaiseEvent CloseSetup(DialogOrderEnums.DialogStatus.TermInstallation, strDialogStatus)
                            End If

                        Else
                            ' Silent runs still show this page when the product terms have failed.
                            If StaticClasses.PublicInstances.PCommandline.SilentMode AndAlso Me.IsProductsTermsFailed Then
                                RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.TermInstallation)
                            Else
                                ' All flags must allow it, and the move must be forward. Back
                                ' always passes over this page.
                                If StaticClasses.PublicVariable.PIsShowTermInstallation AndAlso _setupsIni.Params.DialogTerm.ShowDialog AndAlso Not StaticClasses.PublicVariable.PIsDontShowTerm AndAlso
                                    StaticClasses.PublicVariable.PInstallType <> Tools.RsEnums.InstallType.OnlyUninstall AndAlso Not _isPreviousButton Then
                                    RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.TermInstallation)
                                Else
                                    If _isPreviousButton Then
                                        PreviousDialog2(DialogOrderEnums.DialogStatus.TermInstallation)
                                    Else : NextDialog()
                                    End If
                                End If
                            End If
                        End If
                    End If

                Case DialogOrderEnums.DialogStatus.UserOrPackage
                    ' Skipped for uninstall-only and update-only runs.
                    If StaticClasses.PublicVariable.PInstallType = Tools.RsEnums.InstallType.OnlyUninstall OrElse StaticClasses.PublicVariable.PInstallType = Tools.RsEnums.InstallType.OnlyUpdate Then
                        If _isPreviousButton Then
                            PreviousDialog2(DialogOrderEnums.DialogStatus.UserOrPackage)
                        Else : NextDialog()
                        End If
                    Else
                        RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.UserOrPackage)
                    End If
                    'Page 24
                Case DialogOrderEnums.DialogStatus.Welcome
                    If _setupsIni.Params.DialogWelcome.ShowDialog Then
                        RaiseEvent ChangeDialog(DialogOrderEnums.DialogStatus.Welcome)
                    Else
                        If _isPreviousButton Then
                            PreviousDialog2(DialogOrderEnums.DialogStatus.Welcome)
                        Else : NextDialog()
                        End If
                    End If

            End Select
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

#End Region
End Class
End Namespace
