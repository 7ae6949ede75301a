' Fills the welcome dialog's five labels with localized texts. Initialize stores the control, the
' ini data and the resources and then calls SetTexts. SetTexts passes each resource text through
' Placeholder2.CheckForPlaceholder before showing it.
Imports Siemens.Automation.Setup.RaSetup.UI.DialogControls
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace UI.DialogBL
Friend NotInheritable Class BlWelcome

#Region "Fields"
    Public Property IsTest As Boolean

    Private _dcWelcome As DcWelcome
    Private _setupsIni As SetupsIni2
    Private _resources As Resources
#End Region


    Public Sub Initialize(ByRef dcWelcome As DcWelcome, ByRef mainTemplateData As MainTemplateData)
        Try
            _dcWelcome = dcWelcome
            _setupsIni = mainTemplateData.Setupsini2
            _resources = mainTemplateData.Resources
            SetTexts()
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

#Region "Private - Methods"
    Private Sub SetTexts()
        Try
            ' Only the first label calls CheckForPlaceholder with True, and it gets the
            ' language-dependent version label appended on a new line; the other four labels pass
            ' False and get no suffix.
            _dcWelcome.LabelWelcome1.Text =
                Placeholder2.CheckForPlaceholder(_resources.GetResource(Resources.ResourceId.Welcome1), True) &
                Environment.NewLine & _setupsIni.Params.ActualLanguageDepent.VersionLabel
            _dcWelcome.LabelWelcome2.Text = Placeholder2.CheckForPlaceholder(_resources.GetResource(Resources.ResourceId.Welcome2), False)
            _dcWelcome.LabelWelcome3.Text = Placeholder2.CheckForPlaceholder(_resources.GetResource(Resources.ResourceId.Welcome3), False)
            _dcWelcome.LabelWelcome4.Text = Placeholder2.CheckForPlaceholder(_resources.GetResource(Resources.ResourceId.Welcome4), False)
            _dcWelcome.LabelWelcome5.Text = Placeholder2.CheckForPlaceholder(_resources.GetResource(Resources.ResourceId.Welcome5), False)
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub
#End Region

End Class
End Namespace
