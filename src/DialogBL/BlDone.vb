' Drives the final setup dialog. Initialize stores the shared setup data and decides whether the
' reboot option buttons appear. It then fills the labels from resources, applies record-mode texts
' and decides whether a license step is needed. The methods read and write global setup flags,
' such as the install type, cancel, record mode and restart flags. The order inside Initialize
' matters, because the text step reads the reboot buttons' visibility and can itself mark the run
' as cancelled. With the dialog suppressed, the flag logic and the auto ini creation still run,
' but no control is touched.
Imports Setup.Core
Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Resources
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.SystemClass
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.Tools

Namespace DialogBL

    Friend NotInheritable Class BlDone
        Public Property IsTest As Boolean
        Private _setupsIni As SetupsIni
        Private WithEvents _dcDone As DcDone
        ''' <summary>
        ''' Starts False and is only set to True in Initialize, when an installation that was not
        ''' cancelled or recorded needs authorization and the license button is active.
        ''' </summary>
        Private _showLicenseNeeded As Boolean
        Private _ssfProducts As SsfProducts
        Private _resources As Resources
        ''' <summary>
        ''' When True, every access to the dialog controls is skipped, while the global flags are
        ''' still updated.
        ''' </summary>
        Private _withoutDialog As Boolean


        Public ReadOnly Property ShowLicenseNeeded() As Boolean
            Get
                Return _showLicenseNeeded
            End Get
        End Property

        Public Sub Initialize(ByRef dcDone As DcDone, ByRef mainTemplateData As MainTemplateData, Optional withoutDialog As Boolean = False)
            Try

                _withoutDialog = withoutDialog

                _dcDone = dcDone
                _setupsIni = mainTemplateData.Setupsini
                _ssfProducts = mainTemplateData.SsfMain.SsfProducts
                _resources = mainTemplateData.Resources


                If Not _withoutDialog Then
                    _dcDone.ButtonLicense.Visible = IsLicenceBtnActive()
                End If

                ' Must run before SetTexts, because SetTexts shows the readme and reboot text only
                ' when this step has made the reboot option buttons visible.
                CheckRestartRecommended()
                If Not _withoutDialog Then
                    SetTexts()
                End If
                ' Runs after SetTexts, so the record-mode instruction texts set here replace the
                ' generic record text set there.
                If PCommandline.RecordMode Then
                    'No authentication dialog in record mode.
                    If PCommandline.FirstInstall AndAlso Not PIsCancel Then
                        'in create auto ini mode
                        If Not _withoutDialog Then
                            ' For a first-install recording, the package text is shown and the
                            ' auto ini file is written from mainTemplateData even when the dialog
                            ' is suppressed.
                            _dcDone.LabelDoneInstructions.Text = _resources.GetResource(ResourceId.DoneRecordPackageSimco)
                        End If
                        'create the auto.ini file for SILENT Mode installation

                        PSilentMode.CreateAutoIni2(PRecordFilePath, mainTemplateData)
                    ElseIf Not PIsCancel AndAlso Not String.IsNullOrEmpty(PCommandline.ClientFile) Then
                        ' Recording against a client file only changes the instruction text; no
                        ' auto ini file is written in this case.
                        If Not _withoutDialog Then
                            _dcDone.LabelDoneInstructions.Text = _resources.GetResource(ResourceId.DoneRecordSimco)
                        End If
                    End If
                    If Not _withoutDialog Then
                        'Do not write info text after record action
                        _dcDone.LabelRestartNote.Visible = False
                    End If
                End If

                'Evaluating the licence needed message
                '.................................................................
                If Not PIsCancel Then
                    ' A silent break handled in SetTexts sets PIsCancel, so the license check
                    ' below is skipped in that case.
                    If PInstallType = InstallType.Installation Then 'if we are in the installation process
                        If Not PCommandline.RecordMode Then
                            'No authentication dialog in record mode.
                            If IsLicenceBtnActive() Then
                                ' Authorization is flagged only when the product list reports one;
                                ' ShowLicenseNeeded exposes the result to callers.
                                If _ssfProducts.ExistAuthorization() Then
                                    _showLicenseNeeded = True
                                End If

                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                ' Errors are logged and swallowed, so a failure part way through leaves the later
                ' steps, including the license flag, undone.
                CommonFunction.PrintLogError("BlDone", "Initialize", "", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Checks if the license button can be performed
        ''' </summary>
        Public Function IsLicenceBtnActive() As Boolean
            Try
                ' Example: with ShowMsiAuthorizationForm set during an installation that is
                ' neither cancelled nor recorded, the result is True; an uninstallation, a cancel
                ' or record mode each give False.
                If _setupsIni.ShowMsiAuthorizationForm AndAlso PInstallType <> InstallType.Uninstallation AndAlso Not PIsCancel AndAlso Not PCommandline.RecordMode Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError("BlDone", "IsLicenceBtnActive", "", ex)
                ' Also reached when called before Initialize has set _setupsIni, since accessing a
                ' member of Nothing throws; the result is then False.
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Checks the reboot recommendation state.
        ''' </summary>
        Private Sub CheckRestartRecommended()
            Try
                If PInstallType = InstallType.Uninstallation Then
                    ' An uninstallation always recommends a restart, even when cancelled or
                    ' recorded, because this is set before those checks.
                    PIsRestartRecommended = True
                End If

                If Not PIsCancel AndAlso Not PCommandline.RecordMode Then

                    ' A configured reboot after installation forces the buttons and clears
                    ' PIsNoRebootEnd, overriding an earlier choice to end without a reboot.
                    If _setupsIni.RebootAfterInstallation Then
                        ShowRebootOptionButtons()
                        PIsNoRebootEnd = False
                    Else
                        ' Otherwise the buttons appear only for a recommended restart that
                        ' PIsNoRebootEnd has not turned off.
                        If PIsRestartRecommended AndAlso Not PIsNoRebootEnd Then
                            ShowRebootOptionButtons()
                        End If
                    End If

                End If
            Catch ex As Exception
                CommonFunction.PrintLogError("BlDone", "CheckRestartRecommended", "", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Enables the reboot option buttons in the done dialog.
        ''' </summary>
        Private Sub ShowRebootOptionButtons()
            Try
                If Not _withoutDialog Then
                    _dcDone.OptionRestartWindowsYes.Visible = True
                    _dcDone.OptionRestartWindowsNo.Visible = True
                    ' Yes is preselected, so restarting is the default answer.
                    _dcDone.OptionRestartWindowsYes.Checked = True
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError("BlDone", "ShowRebootOptionButtons", "", ex)
            End Try




        End Sub

        ''' <summary>
        ''' Sets the texts of the dialog controls.
        ''' </summary>
        Private Sub SetTexts()

            Dim finalMessage As String = String.Empty
            Dim readmeReboot As String = String.Empty

            Try

                'Reset text property of labels
                _dcDone.LabelReadmeRebootInstructions.Text = String.Empty

                ' Captions are set on every path, even for controls that stay hidden.
                _dcDone.ButtonLicense.Text = _resources.GetResource(ResourceId.DoneAuthorbtn)
                _dcDone.OptionRestartWindowsYes.Text = _resources.GetResource(ResourceId.DoneRebootyes)
                _dcDone.OptionRestartWindowsNo.Text = _resources.GetResource(ResourceId.DoneRebootno)

                _dcDone.LabelRestartNote.Text = _resources.GetResource(ResourceId.DoneRebootdef)


                ' There are three cases: a recording that was not cancelled, a silent break, and
                ' the normal end of an installation or uninstallation, which may still turn out to
                ' be cancelled.
                If PCommandline.RecordMode AndAlso Not PIsCancel Then
                    ' Placeholders in the record text are resolved here; Initialize may afterwards
                    ' replace this text with a more specific record message.
                    _dcDone.LabelDoneInstructions.Text = PPlaceholder.CheckForPlaceholder(_resources.GetResource(ResourceId.DoneRecord), False)
                    _dcDone.LabelReadmeRebootInstructions.Visible = False

                ElseIf PIsSilentBreak Then
                    _dcDone.LabelDoneInstructions.Text = _resources.GetResource(ResourceId.DoneCancelsetup)
                    _dcDone.LabelReadmeRebootInstructions.Visible = False
                    _dcDone.TextBoxText.Visible = True
                    _dcDone.TextBoxText.Text = _ssfProducts.BreakMessage
                    ' Marks the whole run as cancelled, and Initialize then sees this flag when it
                    ' evaluates the license flag.
                    PIsCancel = True
                Else
                    If PInstallType = InstallType.Uninstallation Then
                        ' An uninstallation gets only its fixed message, and readmeReboot stays
                        ' empty, so no readme or reboot note is shown for it.
                        finalMessage = _resources.GetResource(ResourceId.DoneDeinstallmsg)
                    Else
                        If _setupsIni.DialogDoneShowReadMeInfo Then
                            readmeReboot = _resources.GetResource(ResourceId.DoneReadme)
                        End If
                        If Not String.IsNullOrEmpty(PSetupsFailed) OrElse PIsAuthorizationFailed Then
                            ' Example: with PSetupsFailed holding A and authorization failed, the
                            ' text becomes the errors header, a blank line, the setup-failed text,
                            ' a line break and A, with the licensing text appended directly after
                            ' A.
                            finalMessage = _resources.GetResource(ResourceId.DoneErrorsoccured) & Environment.NewLine & Environment.NewLine
                        Else
                            finalMessage = _resources.GetResource(ResourceId.DoneNoerrorsoccured) & Environment.NewLine
                        End If

                        If Not String.IsNullOrEmpty(PSetupsFailed) Then
                            finalMessage += _resources.GetResource(ResourceId.DoneSetupfailed) & Environment.NewLine & PSetupsFailed
                        End If
                        If PIsAuthorizationFailed Then
                            finalMessage += _resources.GetResource(ResourceId.DoneLicensingfailed)
                        End If
                        If PIsRestartRecommended Then
                            readmeReboot += Environment.NewLine & Environment.NewLine & _resources.GetResource(ResourceId.DoneMustreboot)
                        End If
                    End If

                    ' A cancel discards the composed message and shows the fixed cancel texts
                    ' instead.
                    If PIsCancel Then
                        _dcDone.LabelDoneInstructions.Text = _resources.GetResource(ResourceId.DoneCancelsetup)
                        _dcDone.LabelReadmeRebootInstructions.Text = String.Empty
                        _dcDone.LabelReadmeRebootInstructions.Text = _resources.GetResource(ResourceId.DoneCancelsetuptext1) _
                            & Environment.NewLine & Environment.NewLine & _resources.GetResource(ResourceId.DoneCancelsetuptext2)
                    Else
                        _dcDone.LabelDoneInstructions.Text = finalMessage
                        ' The readme and reboot label follows the visibility of the reboot Yes
                        ' option, which CheckRestartRecommended decided.
                        _dcDone.LabelReadmeRebootInstructions.Visible = _dcDone.OptionRestartWindowsYes.Visible
                        _dcDone.LabelReadmeRebootInstructions.Text = String.Empty
                        If _dcDone.OptionRestartWindowsYes.Visible Then
                            'Show text only when reboot optionsbuttons are visble
                            _dcDone.LabelReadmeRebootInstructions.Text = readmeReboot
                        End If
                    End If

                End If
            Catch ex As Exception
                CommonFunction.PrintLogError("BlDone", "SetTexts", "", ex)
            End Try
        End Sub

    End Class

End Namespace
