' Runs the dialog where the user chooses between a package install and a user install and sets the
' target folder. Initialize takes the dialog control and the parsed setup data from the main
' template data. It then resets the shared selection flags and the product and package selections,
' fills the texts and the path label, and enables or hides controls according to the command line
' and the ini settings. The option handlers rewrite the flags in PublicVariable, and the browse
' handlers pass the label path to a browse dialog and back. CheckDefaultPath later turns the label
' into per-product destinations, and every method needs Initialize to have stored the control
' first.
Imports Siemens.Automation.Setup.RaSetup.UI.DialogControls
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace UI.DialogBL
Friend NotInheritable Class BlUserOrPackage

#Region "Fields"
    Public Property Test As Boolean

    Private _dcUserOrPackage As DcUserOrPackage
    Private _setupsIni As SetupsIni2
    Private _ssfMain As SsfMain
    Private _ssfProducts As SsfProducts2
    Private _resources As Resources
    ''' <summary>
    ''' Set once the user has browsed to a folder, so that a later Initialize keeps that folder
    ''' instead of the ini default; nothing in this class sets it back to False.
    ''' </summary>
    Private _isLabelPathChanged As Boolean

#End Region

#Region "Properties"

    Public ReadOnly Property DialogTitle As Resources.ResourceId
        Get
            Return Resources.ResourceId.UserOrPackageInstruction
        End Get
    End Property

    Public ReadOnly Property DialogSubTitle As Resources.ResourceId
        Get
            Return Resources.ResourceId.UserOrPackageInstruction2
        End Get
    End Property

#End Region


#Region "Public - Methods"

    ''' <summary>
    ''' Prepares the out parameters for the browse dialog: it starts at the current label path, uses
    ''' the browse instructions text and product browse behaviour.
    ''' </summary>
    Public Sub ButtonBrowseDirClick(ByRef outDestinationPath As String, ByRef outBrowseInstructionLabel As Resources.ResourceId, ByRef outSelectBehaviour As BlBrowseDir.BrowseDirBehaviour)
        Try
            outDestinationPath = _dcUserOrPackage.LabelPath.Text
            outBrowseInstructionLabel = Resources.ResourceId.BrowseInstructions
            outSelectBehaviour = BlBrowseDir.BrowseDirBehaviour.Product
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only for a non-empty path. Nothing or an empty string, as when browsing is
    ''' cancelled, leaves the label and the flag untouched, and the function returns its default
    ''' False.
    ''' </summary>
    Public Function ButtonBrowseDirClickAfter(ByVal newDestinationPath As String) As Boolean
        Try
            If String.IsNullOrEmpty(newDestinationPath) = False Then
                _dcUserOrPackage.LabelPath.Text = newDestinationPath
                _isLabelPathChanged = True
                ButtonBrowseDirClickAfter = True
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Function

    Public Sub Initialize(ByRef dcUserOrPackage As DcUserOrPackage, ByRef mainTemplateData As MainTemplateData)
        Try
            _dcUserOrPackage = dcUserOrPackage
            _setupsIni = mainTemplateData.Setupsini2
            _ssfMain = mainTemplateData.SsfMain
            _ssfProducts = mainTemplateData.SsfMain.SsfProducts2
            _resources = mainTemplateData.Resources
            ' Each call starts again with package install selected and no product or package
            ' chosen, so coming back to this dialog drops earlier choices.
            PublicVariable.PIsDontShowTerm = False
            PublicVariable.PIsPackageInstallSelected = True
            PublicVariable.PIsUserInstallSelected = False
            PublicVariable.PIsBackProductSelection = False
            _ssfProducts.ResetApplicationSelect()
            mainTemplateData.SsfMain.SsfPackages.ResetPackageSelect()
            SetTexts()

            ' The ini default applies only until the user has picked a folder through
            ' ButtonBrowseDirClickAfter.
            If _isLabelPathChanged = False Then
                _dcUserOrPackage.LabelPath.Text = _setupsIni.Params.Product.DefaultInstallPath
            End If

            ' Record mode on a first install locks both browsing and the user option. Otherwise a
            ' client file given on the command line locks only browsing. The first branch wins
            ' when both hold.
            If PublicInstances.PCommandline.RecordMode AndAlso PublicInstances.PCommandline.FirstInstall Then
                _dcUserOrPackage.ButtonBrowseDir.Enabled = False
                _dcUserOrPackage.OptionButtonUser.Enabled = False
            ElseIf String.IsNullOrEmpty(PublicInstances.PCommandline.ClientFile) = False Then
                _dcUserOrPackage.ButtonBrowseDir.Enabled = False
            End If

            ' The label, frame and button follow ShowDefaultInstPath. The button's visibility is
            ' then overwritten, so in the end it depends only on ShowDefaultInstPathButton.
            _dcUserOrPackage.ButtonBrowseDir.Visible = _setupsIni.Params.DialogPackageUser.ShowDefaultInstPath
            _dcUserOrPackage.LabelPath.Visible = _setupsIni.Params.DialogPackageUser.ShowDefaultInstPath
            _dcUserOrPackage.FrameTarget.Visible = _setupsIni.Params.DialogPackageUser.ShowDefaultInstPath
            _dcUserOrPackage.ButtonBrowseDir.Visible = _setupsIni.Params.DialogPackageUser.ShowDefaultInstPathButton
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Acts only when the option is checked; package install turns PIsDontShowTerm off again.
    ''' </summary>
    Public Sub OptionButtonPackageClick()
        Try
            If _dcUserOrPackage.OptionButtonPackage.Checked = True Then
                PublicVariable.PIsPackageInstallSelected = True
                PublicVariable.PIsUserInstallSelected = False
                PublicVariable.PIsDontShowTerm = False
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' User install is the only choice that sets PIsDontShowTerm to True.
    ''' </summary>
    Public Sub OptionButtonUserClick()
        Try
            If _dcUserOrPackage.OptionButtonUser.Checked = True Then
                PublicVariable.PIsPackageInstallSelected = False
                PublicVariable.PIsUserInstallSelected = True
                PublicVariable.PIsDontShowTerm = True
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' For each product, a registry default path wins, and its first character becomes the drive.
    ''' Otherwise the destination is the normalized label path plus the product's suffix, so a label
    ''' "D:\Prog" gives drive "D". An empty label makes Substring throw, which ends the loop and is
    ''' only logged.
    ''' </summary>
    Public Sub CheckDefaultPath()
        Try
            For Each ssf As SsfProducts2.SsfProductParams In _ssfProducts.ListSsfParams.Values
                If String.IsNullOrEmpty(ssf.DefaultPath.RegDefaultDestPath) = False Then
                    ssf.DefaultPath.DestinationDrive = ssf.DefaultPath.RegDefaultDestPath.Substring(0, 1)
                    ssf.DefaultPath.DestinationPath = ssf.DefaultPath.RegDefaultDestPath
                Else
                    ssf.DefaultPath.DestinationDrive = _dcUserOrPackage.LabelPath.Text.Substring(0, 1)
                    ssf.DefaultPath.DestinationPath = SystemClasses.FileDisk.NormalizePath(_dcUserOrPackage.LabelPath.Text) &
                                                      ssf.DefaultPath.DefaultPathSuffix
                End If
            Next ssf
            ' Runs after every product has been updated, handing the changed product parameters to
            ' CreateCopy under the ChangedPath file name.
            Tools.SerializerHandling.CreateCopy(_ssfProducts, Tools.SerializerHandling.NameOfFile.ChangedPath)
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

#End Region

#Region "Private - Methods"

    ''' <summary>
    ''' Loads the localized captions for the frame, both options, their descriptions and the search
    ''' button.
    ''' </summary>
    Private Sub SetTexts()
        Try
            _dcUserOrPackage.FrameTarget.Text = _resources.GetResource(Resources.ResourceId.UserOrPackageFrame)
            _dcUserOrPackage.OptionButtonPackage.Text = _resources.GetResource(Resources.ResourceId.UserOrPackageOptpackage)
            _dcUserOrPackage.LabelPackageOpt.Text = _resources.GetResource(Resources.ResourceId.UserOrPackagePackagedef)
            _dcUserOrPackage.OptionButtonUser.Text = _resources.GetResource(Resources.ResourceId.UserOrPackageOptuser)
            _dcUserOrPackage.LabelUser.Text = _resources.GetResource(Resources.ResourceId.UserOrPackageUserdef)
            _dcUserOrPackage.CommandButtonSearch.Text = _resources.GetResource(Resources.ResourceId.CustomBrowsedirbtn)
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub


#End Region

End Class
End Namespace
