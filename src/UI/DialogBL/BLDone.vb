' Builds the final page of setup from the shared template data and from global install state, and
' in record mode also writes the auto ini file. Initialize drives everything. It first decides the
' license button, then lets CheckRestartRecommended reveal the reboot options, then fills the
' texts through SetTexts. Finally it computes ShowLicenseNeeded for the caller. SetTexts depends
' on that order, because it reads whether the reboot option is visible and it can set the global
' cancel flag that later steps check. With withoutDialog set, no control is touched; only the
' global flags and the record file change.
Imports Microsoft.VisualBasic.Compatibility
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.Update
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.UI.DialogControls
Imports Siemens.Sia.Engine.Variables
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles

Namespace UI.DialogBL
Friend NotInheritable Class BlDone

    Public Property IsTest As Boolean
    Private _setupsIni As SetupsIni2
    ''' <summary>
    ''' Page control supplied by Initialize; every access to it is guarded by _withoutDialog, so
    ''' nothing reads it in dialogless runs.
    ''' </summary>
    Private WithEvents _dcDone As DcDone
    Private _showLicenseNeeded As Boolean
    Private _ssfProducts As SsfProducts2
    Private _resources As Resources

    ''' <summary>
    ''' When True, Initialize and its helpers skip every control update, yet still adjust restart
    ''' flags, write the record file and compute ShowLicenseNeeded.
    ''' </summary>
    Private _withoutDialog As Boolean

#Region " Public Methods "

    ''' <summary>
    ''' Meaningful only after Initialize; stays False unless that run saw a completed, non-recorded,
    ''' install-only setup with an active license button and a license among the products.
    ''' </summary>
    Public ReadOnly Property ShowLicenseNeeded() As Boolean
        Get
            Return _showLicenseNeeded
        End Get
    End Property

    ''' <summary>
    ''' The order of steps matters: SetTexts may turn PIsCancel on, and the record-mode block and
    ''' the license check after it then behave as for a cancelled setup.
    ''' </summary>
    Public Sub Initialize(ByRef dcDone As DcDone, ByRef mainTemplateData As MainTemplateData, Optional ByVal withoutDialog As Boolean = False)

        Try
            _withoutDialog = withoutDialog
            _dcDone = dcDone
            _setupsIni = mainTemplateData.Setupsini2
            _ssfProducts = mainTemplateData.SsfMain.SsfProducts2
            _resources = mainTemplateData.Resources

            ' Computed before SetTexts runs, so a silent break that SetTexts later turns into a
            ' cancel does not hide the button again.
            If Not _withoutDialog Then _dcDone.ButtonLicense.Visible = IsLicenceBtnActive()

            ' Must run before SetTexts, which shows the readme and reboot text only when
            ' OptionRestartWindowsYes was made visible here.
            CheckRestartRecommended()

            If Not _withoutDialog Then SetTexts()

            ' Runs after SetTexts and replaces its generic record text with a more specific one:
            ' the package text for a first install, or the client text when a client file was
            ' given. Otherwise the SetTexts text stays.
            If PublicInstances.PCommandline.RecordMode AndAlso Not PublicVariable.PIsCancel Then
                InterfaceFor.SilentModeUnicode.CreateAutoIni(PublicVariable.PRecordFilePath, mainTemplateData)

                If PublicInstances.PCommandline.FirstInstall Then
                    If Not _withoutDialog Then _dcDone.LabelDoneInstructions.Text = _resources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.DoneRecordPackageSimco)
                ElseIf Not String.IsNullOrEmpty(PublicInstances.PCommandline.ClientFile) Then
                    If Not _withoutDialog Then _dcDone.LabelDoneInstructions.Text = _resources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.DoneRecordSimco)
                End If
                ' A restart note makes no sense after only recording, so it is hidden whichever
                ' text was chosen.
                If Not _withoutDialog Then _dcDone.LabelRestartNote.Visible = False
            End If

            ' Example: an install-only run, not cancelled or recording, with ShowLicenseButton on
            ' and ExistLicense True sets the flag; an uninstall or a cancelled run leaves it
            ' False.
            If Not PublicVariable.PIsCancel AndAlso PublicVariable.PInstallType = RsEnums.InstallType.OnlyInst AndAlso Not PublicInstances.PCommandline.RecordMode Then
                If IsLicenceBtnActive() AndAlso _ssfProducts.ExistLicense Then
                    _showLicenseNeeded = True
                End If
            End If

        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Also used by Initialize for the license-needed check; any exception, such as missing
    ''' settings, counts as inactive.
    ''' </summary>
    Public Function IsLicenceBtnActive() As Boolean

        Try
            ' All four must hold. For example, ShowLicenseButton True during an uninstall still
            ' yields False.
            If _setupsIni.Params.DialogDone.ShowLicenseButton _
               AndAlso Not PublicVariable.PInstallType = RsEnums.InstallType.OnlyUninstall _
               AndAlso Not PublicVariable.PIsCancel _
               AndAlso Not PublicInstances.PCommandline.RecordMode Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
            Return False
        End Try
    End Function

#End Region

#Region " Private Methods "

    Private Sub CheckRestartRecommended()

        ' If user cancel setup or no reboot is desired, don't show things ....

        Try
            ' An uninstall always marks a restart as recommended, so the reboot options appear
            ' below even when the setting does not force them.
            If PublicVariable.PInstallType = RsEnums.InstallType.OnlyUninstall Then
                PublicVariable.PIsRestartRecommended = True
            End If

            If Not PublicVariable.PIsCancel AndAlso Not PublicInstances.PCommandline.RecordMode Then

                ' The configuration forces the options on and clears PIsNoRebootEnd. Without it
                ' they appear only when a restart is recommended and the no-reboot flag is not
                ' set.
                If _setupsIni.Params.DialogDone.ShowRebootOptionButtons Then
                    ShowRebootOptionButtons()
                    PublicVariable.PIsNoRebootEnd = False
                Else
                    If PublicVariable.PIsRestartRecommended AndAlso Not PublicVariable.PIsNoRebootEnd Then ShowRebootOptionButtons()
                End If
            End If
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

#Region "Show Reboot Option Buttons"


    ''' <summary>
    ''' Only changes visibility and the default choice; the restart itself is decided elsewhere from
    ''' these controls.
    ''' </summary>
    Private Sub ShowRebootOptionButtons()
        Try
            If Not _withoutDialog Then
                _dcDone.OptionRestartWindowsYes.Visible = True
                _dcDone.OptionRestartWindowsNo.Visible = True
                ' Restarting is preselected, so a user who just closes the page gets the restart
                ' option.
                _dcDone.OptionRestartWindowsYes.Checked = True
            End If

        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

#End Region

#Region "Set Texts"

    ''' <summary>
    ''' Chooses the page text from three exclusive cases: recording, silent break, and normal
    ''' completion, where a cancel still overrides at the end.
    ''' </summary>
    Private Sub SetTexts()

        Dim instructions As String = String.Empty
        Dim readMeRebootInstructions As String = String.Empty

        Try
            ' Cleared first, so an exception part-way through leaves no stale readme text.
            _dcDone.LabelReadmeRebootInstructions.Text = String.Empty

            _dcDone.ButtonLicense.Text = _resources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.DoneAuthorbtn)
            _dcDone.OptionRestartWindowsYes.Text = _resources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.DoneRebootyes)
            _dcDone.OptionRestartWindowsNo.Text = _resources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.DoneRebootno)
            _dcDone.LabelRestartNote.Text = _resources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.DoneRebootdef)
            If PublicInstances.PCommandline.RecordMode AndAlso Not PublicVariable.PIsCancel Then
                _dcDone.LabelDoneInstructions.Text = Placeholder2.CheckForPlaceholder(_resources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.DoneRecord), False)
                _dcDone.LabelReadmeRebootInstructions.Visible = False
            ElseIf PublicVariable.PIsSilentBreak Then
                ' cancel
                _dcDone.LabelDoneInstructions.Text = _resources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.DoneCancelsetup)
                _dcDone.LabelReadmeRebootInstructions.Visible = False
                ' The text box shows the break message collected by the products.
                _dcDone.TextBoxText.Visible = True
                _dcDone.TextBoxText.Text = _ssfProducts.BreakMessage
                ' Marks the run as cancelled, so Initialize afterwards skips writing the record
                ' file and the license-needed check.
                PublicVariable.PIsCancel = True
            Else
                'Damit in der Done-Seite auch im AIU-Mode immer die Info kommt, das die normale deinstallation und nicht die Aiu-Deinstall ablief
                If PublicVariable.PInstallType = RsEnums.InstallType.OnlyUninstall Then
                    ' Uninstall shows only this message; readme, error and reboot texts are not
                    ' collected.
                    instructions = _resources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.DoneDeinstallmsg)
                Else
                    If _setupsIni.Params.DialogDone.ShowReadMeInfo Then
                        readMeRebootInstructions = _resources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.DoneReadme)
                    End If

                    ' The header gets a blank line when details follow, and a single line break
                    ' when none do.
                    If Not String.IsNullOrEmpty(PublicVariable.PSetupsFailed) OrElse PublicVariable.PIsLicenseFailed Then
                        instructions = _resources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.DoneErrorsoccured) & Environment.NewLine & Environment.NewLine
                    Else
                        instructions = _resources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.DoneNoerrorsoccured) & Environment.NewLine
                    End If

                    If Not String.IsNullOrEmpty(PublicVariable.PSetupsFailed) Then
                        instructions = instructions & _resources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.DoneSetupfailed) & Environment.NewLine & PublicVariable.PSetupsFailed
                    End If

                    If PublicVariable.PIsLicenseFailed Then
                        ' Example: with PSetupsFailed = "A" and licensing failed, the text is the
                        ' error header, a blank line, the setup-failed text, a line break, "A",
                        ' and then the licensing-failed text directly after it.
                        instructions = instructions & _resources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.DoneLicensingfailed)
                    End If

                    If PublicVariable.PIsRestartRecommended Then
                        ' The reboot text goes after the optional readme text with a blank line
                        ' between. If there is no readme text, it starts with two empty lines.
                        readMeRebootInstructions = readMeRebootInstructions & Environment.NewLine & Environment.NewLine & _resources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.DoneMustreboot)
                    End If
                End If

                ' A cancel detected elsewhere replaces everything built above with the cancel
                ' texts.
                If PublicVariable.PIsCancel Then
                    _dcDone.LabelDoneInstructions.Text = _resources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.DoneCancelsetup)
                    _dcDone.LabelReadmeRebootInstructions.Text = String.Empty
                    _dcDone.LabelReadmeRebootInstructions.Text = _resources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.DoneCancelsetuptext1) & Environment.NewLine & Environment.NewLine & _resources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.DoneCancelsetuptext2)
                Else
                    _dcDone.LabelDoneInstructions.Text = instructions
                    ' The readme and reboot text appear only together with the reboot options, so
                    ' without them that text is dropped even when readme info is configured.
                    _dcDone.LabelReadmeRebootInstructions.Visible = _dcDone.OptionRestartWindowsYes.Visible
                    _dcDone.LabelReadmeRebootInstructions.Text = String.Empty
                    If _dcDone.OptionRestartWindowsYes.Visible Then _dcDone.LabelReadmeRebootInstructions.Text = readMeRebootInstructions
                End If
            End If

        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

#End Region
#End Region

End Class
End Namespace
