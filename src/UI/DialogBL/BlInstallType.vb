' Drives the install-type dialog, which offers new install, update or uninstall. Initialize must
' run first: it binds the dialog control and data sources, sets the texts, and preselects the
' option that matches the global PInstallType. Unless IsTest is set, it also hides options by ini
' settings and disables those with nothing to act on. The option click handlers write
' PInstallType, which SetOption reads on the next Initialize. ContinueButton then decides, through
' the product list, whether the global flag for showing the term dialog is raised.
#If WithDCNew = True Then
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.UI.DialogControls
Imports Siemens.Automation.Setup.RaSetup.Main

Namespace UI.DialogBL
Friend NotInheritable Class BlInstallType

#Region "Declarations"

    ''' <summary>
    ''' This must be set before Initialize. When true, only texts and the preselected option are
    ''' applied, and the ini, uninstall and update checks are skipped.
    ''' </summary>
    Public Property IsTest() As Boolean

    ''' <summary>
    ''' Only the resource ID is returned; the caller resolves the text.
    ''' </summary>
    Public ReadOnly Property DialogTitle() As Resources.ResourceId
        Get
            Return Resources.ResourceId.UPDATEINSTRUCTION
        End Get
    End Property


    Public ReadOnly Property DialogSubTitle() As Resources.ResourceId
        Get
            Return Resources.ResourceId.UPDATEINSTRUCTION2
        End Get
    End Property


    ''' <summary>
    ''' Reference to Textdatas of Main Form
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents _dcInstallType As DcInstallType
    ''' <summary>
    ''' Created in Initialize and used to load uninstall information when the global uninstall list
    ''' is still empty.
    ''' </summary>
    Private _uninstallEntries As UninstallEntries

    Private _setupsIni As SetupsIni2
    Private _resources As Resources
    Private _ssfProducts As SsfProducts2
    Private _ssfPackages As SsfPackages2
    Private _mainTemplateData As MainTemplateData
#End Region

#Region "Initialize"

    ''' <summary>
    ''' Fields are assigned before SetTexts and SetOption because both read _dcInstallType and
    ''' _resources.
    ''' </summary>
    Public Sub Initialize(ByRef installType As DcInstallType, ByRef mainTemplateData As MainTemplateData)
        Try
            _mainTemplateData = mainTemplateData
            _dcInstallType = installType
            _setupsIni = mainTemplateData.Setupsini2
            _ssfProducts = mainTemplateData.SsfMain.SsfProducts2
            _ssfPackages = mainTemplateData.SsfMain.SsfPackages2
            _resources = mainTemplateData.Resources
            _uninstallEntries = New UninstallEntries(mainTemplateData)

            SetTexts()

            ' The term-dialog flag is reset here because ContinueButton only ever raises it, so a
            ' value from an earlier visit cannot carry over.
            PublicVariable.PIsShowTermInstallation = False

            ' init
            SetOption()

            If Not IsTest Then
                If Not _setupsIni.Params.DialogInstallType.ShowUninstallOption Then
                    _dcInstallType.OptionUninstall.Visible = False
                    _dcInstallType.ImageUninstall.Visible = False
                    _dcInstallType.LabelUninstall.Visible = False
                End If

                If Not _setupsIni.Params.DialogInstallType.ShowUpdateOption Then
                    _dcInstallType.OptionUpdate.Visible = False
                    _dcInstallType.ImageUpdate.Visible = False
                    _dcInstallType.LabelUpdate.Visible = False

                    ' With the update row hidden, the uninstall row moves up to the update row's
                    ' Top, so the visible options leave no gap.
                    If _setupsIni.Params.DialogInstallType.ShowUninstallOption Then
                        _dcInstallType.OptionUninstall.Top = _dcInstallType.OptionUpdate.Top
                        _dcInstallType.ImageUninstall.Top = _dcInstallType.ImageUpdate.Top
                        _dcInstallType.LabelUninstall.Top = _dcInstallType.LabelUpdate.Top
                    End If
                End If

                ' Get Update info
                If PublicInstances.PUnInstallProducts2.ListSsfParams.Count = 0 Then
                    ' Uninstall data is loaded only once; a later Initialize reuses the filled
                    ' global list.
                    _uninstallEntries.GetUninstallInformation()
                End If

                ' Uninstall stays disabled in record mode, or when the list is still empty after
                ' loading.
                If PublicInstances.PCommandline.RecordMode OrElse PublicInstances.PUnInstallProducts2.ListSsfParams.Count = 0 Then
                    _dcInstallType.OptionUninstall.Enabled = False
                End If

                If Not _ssfProducts.HasUpdates() Then
                    _dcInstallType.OptionUpdate.Enabled = False
                End If
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try


    End Sub

#End Region

#Region "Continue Button"
    Public Sub ContinueButton()
        Try
            ' Only-uninstall runs never raise the term-dialog flag.
            If PublicVariable.PInstallType <> RsEnums.InstallType.OnlyUninstall Then
                If CheckUpdatesShowTermDialog() Then
                    PublicVariable.PIsShowTermInstallation = True
                End If
            End If

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try

    End Sub
#End Region

#Region "Option Click"
    ''' <summary>
    ''' The selection is stored globally, not in the dialog, so SetOption can restore it when the
    ''' dialog is shown again.
    ''' </summary>
    Public Sub UninstallOptionClick()
        PublicVariable.PInstallType = RsEnums.InstallType.OnlyUninstall
    End Sub

    Public Sub OptionNewInstallClick()
        PublicVariable.PInstallType = RsEnums.InstallType.OnlyInst
    End Sub

    Public Sub OptionUpdateClick()
        PublicVariable.PInstallType = RsEnums.InstallType.OnlyUpdate
    End Sub

#End Region


#Region "Check products for updates"
    ''' <summary>
    ''' Check whether Show Term dialog should be displayed or not
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckUpdatesShowTermDialog() As Boolean
        Dim result As Boolean

        Try
            ' When only the product code list is visible, the check is limited to the current
            ' package; otherwise the package-free check is used.
            If _setupsIni.Params.Package.OnlyProductCodeListIsVisible Then
                result = _ssfProducts.CheckUpdatesShowTermDialogWithPackage(_ssfPackages.ActualPackage)
            Else
                'For backward compatibility
                result = _ssfProducts.CheckUpdatesShowTermDialogWithOutPackage()
            End If

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            ' A failed check returns False, so the term dialog is not requested.
            Return False
        End Try


        Return result
    End Function

#End Region

#Region "Set option selected (individual installation)"
    Private Sub SetOption()
        Try


            ' All three options are set explicitly, so exactly one is checked. Any unlisted value
            ' of PInstallType falls back to new install.
            Select Case PublicVariable.PInstallType
                Case RsEnums.InstallType.OnlyUninstall
                    _dcInstallType.OptionUninstall.Checked = True
                    _dcInstallType.OptionUpdate.Checked = False
                    _dcInstallType.OptionNewInstall.Checked = False
                Case RsEnums.InstallType.OnlyInst
                    _dcInstallType.OptionNewInstall.Checked = True
                    _dcInstallType.OptionUpdate.Checked = False
                    _dcInstallType.OptionUninstall.Checked = False
                Case RsEnums.InstallType.OnlyUpdate
                    _dcInstallType.OptionUpdate.Checked = True
                    _dcInstallType.OptionNewInstall.Checked = False
                    _dcInstallType.OptionUninstall.Checked = False
                Case Else
                    _dcInstallType.OptionNewInstall.Checked = True
                    _dcInstallType.OptionUpdate.Checked = False
                    _dcInstallType.OptionUninstall.Checked = False
            End Select
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try

    End Sub


#End Region


#Region "Set texts"
    ''' <summary>
    ''' An exception stops the remaining captions, so later controls keep their designer texts.
    ''' </summary>
    Private Sub SetTexts()
        Try
            _dcInstallType.OptionNewInstall.Text = _resources.GetResource(Resources.ResourceId.INSTALLTYPEOPTIONNEWINSTALL)
            _dcInstallType.OptionUninstall.Text = _resources.GetResource(Resources.ResourceId.INSTALLTYPEOPTIONUNINSTALL)
            _dcInstallType.OptionUpdate.Text = _resources.GetResource(Resources.ResourceId.INSTALLTYPEOPTIONUPDATE)
            _dcInstallType.LabelNewInstall.Text = _resources.GetResource(Resources.ResourceId.INSTALLTYPELABELNEWINSTALL)
            _dcInstallType.LabelUpdate.Text = _resources.GetResource(Resources.ResourceId.INSTALLTYPELABELUPDATE)
            _dcInstallType.LabelUninstall.Text = _resources.GetResource(Resources.ResourceId.INSTALLTYPELABELUNINSTALL)

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try


    End Sub

#End Region
End Class
End Namespace
#End If
