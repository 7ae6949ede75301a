' Supplies a help page for the setup dialog sequence that fills seven labels with localized help
' strings. Initialize stores the resource source from the template data and then calls SetTexts,
' so the labels keep their prior text until it runs. The navigation hooks do no work, and the page
' reports the help-instruction title and the None subtitle id.
Option Strict On
Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace UI.DialogControls
	Public Class DcProductsHelp
		Implements IDialogUserControl

		''' <summary>
		''' Set only by Initialize; it is Nothing before that, so SetTexts must not run earlier.
		''' </summary>
		Private _resources As Resources


        ''' <summary>
        ''' The cancel, previous and next hooks all return False without touching any state.
        ''' </summary>
        Public Function CancelDialogAction() As Boolean Implements Siemens.Automation.Setup.RaSetup.DialogControls.IDialogUserControl.CancelDialogAction
            Return False
        End Function

        Public Function PreviousDialogAction() As Boolean Implements Siemens.Automation.Setup.RaSetup.DialogControls.IDialogUserControl.PreviousDialogAction
            Return False
        End Function

        Public Function NextDialogAction() As Boolean Implements Siemens.Automation.Setup.RaSetup.DialogControls.IDialogUserControl.NextDialogAction
            Return False
        End Function

        Public ReadOnly Property DialogSubTitle() As Resources.ResourceId Implements Siemens.Automation.Setup.RaSetup.DialogControls.IDialogUserControl.DialogSubTitle
            Get
                Return Resources.ResourceId.None
            End Get
        End Property

        Public ReadOnly Property DialogTitle() As Resources.ResourceId Implements Siemens.Automation.Setup.RaSetup.DialogControls.IDialogUserControl.DialogTitle
            Get
                Return Resources.ResourceId.Helpinstruction
            End Get
        End Property

        ''' <summary>
        ''' Always returns True, even when a lookup fails, because SetTexts catches and logs its own
        ''' errors.
        ''' </summary>
        Public Function Initialize(ByRef mainTemplateData As Siemens.Automation.Setup.RaSetup.Main.MainTemplateData) As Boolean
            _resources = mainTemplateData.Resources
            SetTexts()
            Return True
        End Function

        ''' <summary>
        ''' Any exception, including from a Nothing _resources, is logged with an empty message and
        ''' skips the remaining assignments, leaving later labels unchanged.
        ''' </summary>
        Private Sub SetTexts()
            Try
                lblCheck.Text = _resources.GetResource(Resources.ResourceId.Helpcheck)
                lblUpgrade.Text = _resources.GetResource(Resources.ResourceId.Helpupgrade)
                lblTriangle.Text = _resources.GetResource(Resources.ResourceId.Helptriangle)
                lblUncheck.Text = _resources.GetResource(Resources.ResourceId.Helpuncheck)
                lblChecked.Text = _resources.GetResource(Resources.ResourceId.Helpchecked)
                lblGrayUncheck.Text = _resources.GetResource(Resources.ResourceId.Helpgrayuncheck)
                lblGrayChecked.Text = _resources.GetResource(Resources.ResourceId.Helpgraychecked)
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub
    End Class
End Namespace
