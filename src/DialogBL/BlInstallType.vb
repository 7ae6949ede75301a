' Drives the install-type dialog. It fills the option and label texts from resources, checks the
' radio option that matches the shared install type, and hides, moves or disables the uninstall
' and update choices based on the setups settings, uninstall entries and available updates. The
' option click handlers write the chosen type into the shared PInstallType. ContinueButton reads
' that type to decide whether the term dialog is needed and stores the result in
' PIsShowTermInstallation. Initialize must run before ContinueButton, because the settings,
' product and package objects are only assigned there.
Namespace DialogBL

    Friend NotInheritable Class BlInstallType

#Region "Variables"

        Private WithEvents _dcInstallType As DialogControls.DcInstallType

        ''' <summary>
        ''' Used only to look up uninstall information, and only when the shared uninstall product
        ''' list is empty.
        ''' </summary>
        Private ReadOnly _listUninstallEntries As New Tools.UninstallEntries
        Private _setupsIni As ParameterFiles.SetupsIni
        Private _resources As ParameterFiles.Resources
        Private _ssfProducts As ParameterFiles.SsfProducts
        Private _ssfPackages As ParameterFiles.SsfPackages
        Private _mainTemplateData As Main.MainTemplateData

#End Region

#Region "Public Methodes"

        ''' <summary>
        ''' Each step logs and swallows its own errors, so a failure leaves the dialog partly set up
        ''' rather than stopping it. When IsTest is True, all visibility and enabling rules are
        ''' skipped, so all three options stay visible and enabled.
        ''' </summary>
        Public Sub Initialize(ByRef installType As DialogControls.DcInstallType, _
                                  ByRef mainTemplateData As Main.MainTemplateData)

            Try

                _mainTemplateData = mainTemplateData

                _dcInstallType = installType

                _setupsIni = mainTemplateData.Setupsini
                _ssfProducts = mainTemplateData.SsfMain.SsfProducts
                _ssfPackages = mainTemplateData.SsfMain.SsfPackages
                _resources = mainTemplateData.Resources

                Me.SetTexts()

                ' Resets the term flag on every pass, because ContinueButton only ever sets it to
                ' True and never back to False.
                StaticClasses.PublicVariable.PIsShowTermInstallation = False

                Me.SetOption()

                If Not Me.IsTest Then
                    If Not _setupsIni.ShowDeinstInInstallTypeDialog Then

                        Me._dcInstallType.OptionUninstall.Visible = False
                        Me._dcInstallType.ImageUninstall.Visible = False
                        Me._dcInstallType.LabelUninstall.Visible = False

                    End If

                    If Not _setupsIni.ShowUpdateInInstallTypeDialog Then

                        Me._dcInstallType.OptionUpdate.Visible = False
                        Me._dcInstallType.ImageUpdate.Visible = False
                        Me._dcInstallType.LabelUpdate.Visible = False

                        ' When the update row is hidden but uninstall is shown, the uninstall row
                        ' moves up into the update row's place so no gap is left.
                        If _setupsIni.ShowDeinstInInstallTypeDialog Then
                            Me._dcInstallType.OptionUninstall.Top = Me._dcInstallType.OptionUpdate.Top
                            Me._dcInstallType.ImageUninstall.Top = Me._dcInstallType.ImageUpdate.Top
                            Me._dcInstallType.LabelUninstall.Top = Me._dcInstallType.LabelUpdate.Top
                        End If
                    End If

                    ' Skips the uninstall lookup when the shared list already holds entries.
                    If StaticClasses.PublicInstances.PUnInstallProducts.Count = 0 Then
                        Me._listUninstallEntries.GetDeinstallInformation(_setupsIni.UninstallKey, Me._mainTemplateData)
                    End If

                    ' This check runs after the lookup. Uninstall is disabled in record mode, or
                    ' when the list is still empty at this point.
                    If StaticClasses.PublicInstances.PCommandline.RecordMode OrElse _
                       StaticClasses.PublicInstances.PUnInstallProducts.Count = 0 Then
                        Me._dcInstallType.OptionUninstall.Enabled = False
                    End If

                    ' The update option stays visible, following the setting above, but cannot be
                    ' chosen when the product settings report no updates.
                    If Not _ssfProducts.HasUpdates Then
                        _dcInstallType.OptionUpdate.Enabled = False
                    End If
                End If
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError("BlInstallType", "Initialize", "", ex)
            End Try

        End Sub


        Public Sub ContinueButton()

            Try
                ' For uninstallation, the update check is not evaluated at all, and the flag keeps
                ' the False value set by Initialize.
                If StaticClasses.PublicVariable.PInstallType <> Tools.RsEnums.InstallType.Uninstallation AndAlso _
                 Me.CheckUpdatesShowTermDialog Then
                    StaticClasses.PublicVariable.PIsShowTermInstallation = True
                End If

            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError("BlInstallType", "ContinueBtnClick", "", ex)
            End Try

        End Sub

#End Region

#Region "Option Click"

        ''' <summary>
        ''' Each click handler only writes the shared install type. SetOption reads it back the next
        ''' time Initialize runs.
        ''' </summary>
        Public Sub UninstallOptionClick()
            StaticClasses.PublicVariable.PInstallType = Tools.RsEnums.InstallType.Uninstallation

        End Sub

        Public Sub OptionNewInstallClick()
            StaticClasses.PublicVariable.PInstallType = Tools.RsEnums.InstallType.Installation
        End Sub

        Public Sub OptionUpdateClick()
            StaticClasses.PublicVariable.PInstallType = Tools.RsEnums.InstallType.UpdateInstallation

        End Sub

#End Region

#Region "Private Methodes"

        ''' <summary>
        ''' Uses the package-specific check with the current package only when
        ''' OnlyPacketProductCodeListIsVisible is set, and otherwise the general check. If an
        ''' exception occurs, it returns False, so the term dialog is not requested.
        ''' </summary>
        Private Function CheckUpdatesShowTermDialog() As Boolean

            Try


                If _setupsIni.OnlyPacketProductCodeListIsVisible Then
                    Return _ssfProducts.CheckUpdatesShowTermDialogWithPackage(_ssfPackages.ActualPackage)
                Else
                    Return _ssfProducts.CheckUpdatesShowTermDialogWithOutPackage
                End If
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError("BlInstallType", "CheckUpdatesShowTermDialog", "", ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Each case sets all three options, so exactly one ends up checked. Any install type other
        ''' than the three listed falls back to new installation.
        ''' </summary>
        Private Sub SetOption()

            Try
                Select Case StaticClasses.PublicVariable.PInstallType
                    Case Tools.RsEnums.InstallType.Uninstallation
                        _dcInstallType.OptionUninstall.Checked = True
                        _dcInstallType.OptionUpdate.Checked = False
                        _dcInstallType.OptionNewInstall.Checked = False
                    Case Tools.RsEnums.InstallType.Installation
                        _dcInstallType.OptionNewInstall.Checked = True
                        _dcInstallType.OptionUpdate.Checked = False
                        _dcInstallType.OptionUninstall.Checked = False
                    Case Tools.RsEnums.InstallType.UpdateInstallation
                        _dcInstallType.OptionUpdate.Checked = True
                        _dcInstallType.OptionNewInstall.Checked = False
                        _dcInstallType.OptionUninstall.Checked = False
                    Case Else
                        _dcInstallType.OptionNewInstall.Checked = True
                        _dcInstallType.OptionUpdate.Checked = False
                        _dcInstallType.OptionUninstall.Checked = False
                End Select


            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError("BlInstallType", "SetOption", "", ex)
            End Try

        End Sub


#End Region

#Region "Set Texts"

        ''' <summary>
        ''' Image controls get no text. If a resource lookup throws, the texts after it keep
        ''' whatever values the control already had.
        ''' </summary>
        Private Sub SetTexts()

            Try
                _dcInstallType.OptionNewInstall.Text = _resources.GetResource(ParameterFiles.Resources.ResourceId.InstallTypeOptionnewinstall)
                _dcInstallType.OptionUninstall.Text = _resources.GetResource(ParameterFiles.Resources.ResourceId.InstallTypeOptionuninstall)
                _dcInstallType.OptionUpdate.Text = _resources.GetResource(ParameterFiles.Resources.ResourceId.InstallTypeOptionupdate)

                _dcInstallType.LabelNewInstall.Text = _resources.GetResource(ParameterFiles.Resources.ResourceId.InstallTypeLabelnewinstall)
                _dcInstallType.LabelUpdate.Text = _resources.GetResource(ParameterFiles.Resources.ResourceId.InstallTypeLabelupdate)
                _dcInstallType.LabelUninstall.Text = _resources.GetResource(ParameterFiles.Resources.ResourceId.InstallTypeLabeluninstall)

            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError("BlInstallType", "SetTexts", "", ex)
            End Try

        End Sub


#End Region

#Region "Properties"

        ''' <summary>
        ''' Set by the caller before Initialize to turn off the settings-based layout and the
        ''' uninstall lookup.
        ''' </summary>
        Public Property IsTest As Boolean

        ''' <summary>
        ''' The title and subtitle are fixed resource IDs that do not depend on the selected install
        ''' type.
        ''' </summary>
        Public ReadOnly Property DialogTitle As ParameterFiles.Resources.ResourceId
            Get
                Return ParameterFiles.Resources.ResourceId.Updateinstruction
            End Get
        End Property

        Public ReadOnly Property DialogSubTitle As ParameterFiles.Resources.ResourceId
            Get
                Return ParameterFiles.Resources.ResourceId.Updateinstruction2
            End Get
        End Property

#End Region

    End Class
End Namespace
