' Fills the five labels of the second welcome dialog. Initialize stores the control, the setup ini
' and the resources, then calls SetTexts. SetTexts reads each text from the resources and passes
' it through the placeholder check. The first label also gets the version label from the setup ini
' on a new line. Any exception is logged and leaves the remaining labels unset.
Option Explicit On

Imports Siemens.Automation.Setup.RaSetup.SystemClass
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.StaticClasses


Namespace DialogBL

    Friend NotInheritable Class BlWelcome2

#Region "Fields"
        Private _dcWelcome2 As DcWelcome2
        Private _setupsIni As SetupsIni
        Private _resources As Resources
#End Region

#Region "Properties"
        Property IsTest As Boolean

#End Region

#Region "Public Methods"

        ''' <summary>
        ''' Must run before SetTexts, which reads all three fields it assigns.
        ''' </summary>
        Public Sub Initialize(ByRef dcWelcome2 As DcWelcome2, ByRef mainTemplateData As MainTemplateData)
            Try
                _dcWelcome2 = dcWelcome2
                _setupsIni = mainTemplateData.Setupsini
                _resources = mainTemplateData.Resources
                SetTexts()
            Catch ex As Exception
                CommonFunction.PrintLogError("BlWelcome2", "Initialize", String.Empty, ex)
            End Try
        End Sub

#End Region

#Region "Private Methods"
        Private Sub SetTexts()
            Try
                ' This should check your custom Strings.ini for any %-characters (that indicate a placeholder) and fill them
                ' But there is no texts in strings.ini that has a %-character
                _dcWelcome2.LabelWelcome1.Text = _
                    PublicInstances.PPlaceholder.CheckForPlaceholder(_resources.GetResource( _
                        Resources.ResourceId.Welcome1), True) & Environment.NewLine & _setupsIni.VersionLabel

                ' The other four labels are handled the same way with the flag False, and nothing
                ' is appended to them.
                _dcWelcome2.LabelWelcome2.Text = PublicInstances.PPlaceholder.CheckForPlaceholder( _
                    _resources.GetResource(Resources.ResourceId.Welcome2), False)
                _dcWelcome2.LabelWelcome3.Text = PublicInstances.PPlaceholder.CheckForPlaceholder( _
                    _resources.GetResource(Resources.ResourceId.Welcome3), False)
                _dcWelcome2.LabelWelcome4.Text = PublicInstances.PPlaceholder.CheckForPlaceholder( _
                    _resources.GetResource(Resources.ResourceId.Welcome4), False)
                _dcWelcome2.LabelWelcome5.Text = PublicInstances.PPlaceholder.CheckForPlaceholder( _
                    _resources.GetResource(Resources.ResourceId.Welcome5), False)
            Catch ex As Exception
                CommonFunction.PrintLogError("BlWelcome2", "SetTexts", String.Empty, ex)
            End Try
        End Sub
#End Region
    End Class

End Namespace
