' Business logic behind the dialog where the user chooses package or user installation and a
' destination root folder. Initialize must run first: it captures the dialog controls and setup
' data, resets the global selection flags and the product and package selections, fills in the
' texts, and enables or hides controls according to the command line and the setup ini. The option
' button handlers copy the radio choice into PublicVariable flags. Browsing takes two steps:
' ButtonBrowseDirClick supplies the inputs for a browse dialog, and ButtonBrowseDirClickAfter
' stores the chosen folder. CheckDefaultPath then writes each product's destination into both the
' live product list and its default copy.
Option Explicit On

Imports Siemens.Automation.Setup.RaSetup.SystemClass
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.DialogBL.BlBrowseDir
Imports Siemens.Automation.Setup.RaSetup.Main

Namespace DialogBL

    Friend NotInheritable Class BlUserOrPackage
        Property Test As Boolean

        Private _dcUserOrPackage As DcUserOrPackage
        Private _setupsIni As SetupsIni
        Private _ssfMain As SsfMain
        Private _ssfProducts As SsfProducts
        Private _resources As Resources
        ''' <summary>
        ''' Set only when a non-empty browse result is accepted, and nothing here clears it. After
        ''' that, Initialize keeps the user's chosen path instead of resetting the label to the ini
        ''' default when the dialog is shown again.
        ''' </summary>
        Private _isLabelPathChanged As Boolean

#Region "Properties"
        ''' <summary>
        ''' Returns a resource id, not text, so the caller must resolve it through Resources.
        ''' </summary>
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

#Region "Public Methods"

        ''' <summary>
        ''' Buttonbrowsedir Click: set controls, out Parameter
        ''' </summary>
        ''' <param name="outDestinationPath"></param>
        ''' <param name="outBrowseInstructionLabel"></param>
        ''' <param name="outSelectBehaviour"></param>
        ''' <remarks></remarks>


        '''* FUNCTION ********************************************************************
        '''*
        '''* Name:        CheckDefaultPath
        '''*
        '''* Purpose:sg Check the path, automatic pfadanpassung if necessary
        '''*
        '''* PARAMETERS:  (none)
        '''*
        '''* RETURNS:     (none)
        '''*
        '''***************************************************************** END FUNCTION
        Public Sub CheckDefaultPath()
            ' A product with a registry default keeps it, for example "D:\Apps\X" gives DestDrive
            ' "D". Any other product gets the normalized label path with its own
            ' DefaultPathExtension appended, and its drive is the label's first character. An
            ' empty label makes Substring throw; the exception is caught and logged, so products
            ' already handled stay changed and the copy below is not updated.
            Try
                For Each ssfProduct As SsfProduct In _ssfProducts.ListProducts.Values
                    If Not String.IsNullOrEmpty(ssfProduct.RegDefaultDestPath) Then
                        ssfProduct.DestDrive = ssfProduct.RegDefaultDestPath.Substring(0, 1)
                        ssfProduct.DestPath = ssfProduct.RegDefaultDestPath
                    Else
                        ssfProduct.DestDrive = _dcUserOrPackage.LabelPath.Text.Substring(0, 1)
                        ssfProduct.DestPath = FileDisk.NormalizePath(_dcUserOrPackage.LabelPath.Text) & ssfProduct.DefaultPathExtension
                    End If
                Next
                ' Runs only after every product has its final values, so the default copy receives
                ' the same drive and path as the live list.
                ChangeDefaultPathinCopy()
            Catch ex As Exception
                CommonFunction.PrintLogError("BlUserOrPackage", "CheckDefaultPath", String.Empty, ex)
            End Try

        End Sub

        Private Sub ChangeDefaultPathinCopy()
            Try
                ' Each live product is found in the copy by ProductCode. An exception stops the
                ' loop, leaving later products in the copy unchanged.
                Dim ssfProductsCopyDefault As SsfProducts = _ssfMain.SsfProductsCopyDefault
                For Each ssfProduct As SsfProduct In _ssfProducts.ListProducts.Values
                    ssfProductsCopyDefault.Key(ssfProduct.ProductCode).DestDrive = ssfProduct.DestDrive
                    ssfProductsCopyDefault.Key(ssfProduct.ProductCode).DestPath = ssfProduct.DestPath
                Next
            Catch ex As Exception
                CommonFunction.PrintLogError("BlUserOrPackage", "ChangeDefaultPathinCopy", String.Empty, ex)
            End Try
        End Sub


#End Region

#Region "Private Methods"

#End Region
        Public Sub Initialize(ByRef dcUserOrPackage As DcUserOrPackage, ByRef mainTemplateData As MainTemplateData)
            Try
                _dcUserOrPackage = dcUserOrPackage
                _setupsIni = mainTemplateData.Setupsini
                _ssfMain = mainTemplateData.SsfMain
                _ssfProducts = mainTemplateData.SsfMain.SsfProducts
                _resources = mainTemplateData.Resources
                ' Starts every visit with package install selected, user install off and
                ' PIsDontShowTerm False, the same state OptionButtonPackageClick sets.
                PublicVariable.PIsDontShowTerm = False
                PublicVariable.PIsPackageInstallSelected = True
                PublicVariable.PIsUserInstallSelected = False
                PublicVariable.PIsBackProductSelection = False
                ' Clears any product and package choices from an earlier pass, so going back
                ' through this dialog starts selection again.
                _ssfProducts.ResetApplicationSelect()
                mainTemplateData.SsfMain.SsfPackages.ResetPackageSelect()
                SetTexts()
                ' Without this check, reopening the dialog would overwrite a folder the user
                ' picked with the ini default.
                If Not _isLabelPathChanged Then
                    _dcUserOrPackage.LabelPath.Text = _setupsIni.DefaultDestinationPath
                End If
                ' A first install in record mode locks both the destination and the user option. A
                ' client file on the command line locks only the destination.
                If PublicInstances.PCommandline.RecordMode AndAlso PublicInstances.PCommandline.FirstInstall Then
                    _dcUserOrPackage.ButtonBrowseDir.Enabled = False
                    _dcUserOrPackage.OptionButtonUser.Enabled = False
                ElseIf Not String.IsNullOrEmpty(PublicInstances.PCommandline.ClientFile) Then

                    _dcUserOrPackage.ButtonBrowseDir.Enabled = False
                Else
                    'nothing
                End If
                ' DialogUserpackageShowPath False hides the whole target frame. The browse-button
                ' setting is read only when the path is shown.
                If Not _setupsIni.DialogUserpackageShowPath Then
                    _dcUserOrPackage.ButtonBrowseDir.Visible = False
                    _dcUserOrPackage.LabelPath.Visible = False
                    _dcUserOrPackage.FrameTarget.Visible = False
                Else
                    If Not _setupsIni.DialogUserpackageShowBrowseButton Then
                        _dcUserOrPackage.ButtonBrowseDir.Visible = False
                    End If
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError("BlUserOrPackage", "Initialize", String.Empty, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Acts only when the button ends up checked. Together with OptionButtonUserClick it keeps
        ''' the package and user flags opposite to each other.
        ''' </summary>
        Public Sub OptionButtonPackageClick()

            Try
                If _dcUserOrPackage.OptionButtonPackage.Checked Then
                    PublicVariable.PIsPackageInstallSelected = True
                    PublicVariable.PIsUserInstallSelected = False
                    PublicVariable.PIsDontShowTerm = False
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError("BlUserOrPackage", "OptionButtonPackageClick", String.Empty, ex)
            End Try


        End Sub

        Public Sub OptionButtonUserClick()
            Try
                If _dcUserOrPackage.OptionButtonUser.Checked Then
                    PublicVariable.PIsPackageInstallSelected = False
                    PublicVariable.PIsUserInstallSelected = True
                    ' Choosing user install is the only case in this class that sets
                    ' PIsDontShowTerm to True.
                    PublicVariable.PIsDontShowTerm = True
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError("BlUserOrPackage", "OptionButtonUserClick", String.Empty, ex)
            End Try


        End Sub

        ''' <summary>
        ''' Opens nothing itself. It hands the caller the current label path as the starting folder,
        ''' the instruction text id and Product behaviour; the caller shows the browse dialog and
        ''' passes the result to ButtonBrowseDirClickAfter.
        ''' </summary>
        Public Sub ButtonBrowseDirClick(ByRef outDestinationPath As String, ByRef outBrowseInstructionLabel As Resources.ResourceId, ByRef outSelectBehaviour As BrowseDirBehaviour)
            Try
                outDestinationPath = _dcUserOrPackage.LabelPath.Text
                outBrowseInstructionLabel = Resources.ResourceId.BrowseInstructions
                outSelectBehaviour = BrowseDirBehaviour.Product
            Catch ex As Exception
                CommonFunction.PrintLogError("BlUserOrPackage", "ButtonBrowseDirClick", String.Empty, ex)
            End Try
        End Sub

        Public Function ButtonBrowseDirClickAfter(ByVal newDestinationPath As String) As Boolean
            Try
                ' Nothing or an empty string, such as from a cancelled browse, leaves the label
                ' and the changed flag as they were.
                If String.IsNullOrEmpty(newDestinationPath) Then
                    Return False
                End If
                _dcUserOrPackage.LabelPath.Text = newDestinationPath
                _isLabelPathChanged = True
                Return True
            Catch ex As Exception
                CommonFunction.PrintLogError("BlUserOrPackage", "ButtonBrowseDirClickAfter", String.Empty, ex)
            End Try
            ' Reached only when an exception was caught and logged.
            Return False
        End Function

        Private Sub SetTexts()
            Try
                _dcUserOrPackage.FrameTarget.Text = _resources.GetResource(Resources.ResourceId.UserOrPackageFrame)
                _dcUserOrPackage.OptionButtonPackage.Text = _resources.GetResource(Resources.ResourceId.UserOrPackageOptpackage)
                _dcUserOrPackage.LabelPackageOpt.Text = _resources.GetResource(Resources.ResourceId.UserOrPackagePackagedef)
                _dcUserOrPackage.OptionButtonUser.Text = _resources.GetResource(Resources.ResourceId.UserOrPackageOptuser)
                _dcUserOrPackage.LabelUser.Text = _resources.GetResource(Resources.ResourceId.UserOrPackageUserdef)
                ' CommandButtonSearch receives the text of the custom browse button.
                _dcUserOrPackage.CommandButtonSearch.Text = _resources.GetResource(Resources.ResourceId.CustomBrowsedirbtn)
            Catch ex As Exception
                CommonFunction.PrintLogError("BlUserOrPackage", "SetTexts", String.Empty, ex)
            End Try
        End Sub
    End Class

End Namespace
