' Shows a help legend page in the setup dialog by filling seven labels with text looked up from
' the setup's resources. Initialize takes the resources object from the main template data, keeps
' it in _resources, and then calls SetTexts, so the labels are empty of resource text until
' Initialize has run. The cancel, previous and next actions do nothing and return False, and the
' page gives no subtitle.
Imports Siemens.Automation.Setup.RaSetup.Base
Imports Siemens.Automation.Setup.RaSetup.Interfaces
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles


Namespace DialogControls
''' <summary>
''' description of DcCustomSetupHelp
''' </summary>
Friend Class DcCustomSetupHelp
    Inherits System.Windows.Forms.UserControl
    Implements IDialogUserControl


#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

    ''' <summary>
    ''' Set only by Initialize and read only by SetTexts.
    ''' </summary>
    Private _resources As Resources

    ''' <summary>
    ''' Cancel this dialog dialog, not needed here
    ''' </summary>
    ''' <returns></returns>
    Public Function CancelDialogAction() As Boolean Implements IDialogUserControl.CancelDialogAction
        Return (False)
    End Function

    ''' <summary>
    ''' Perform the previous operations, not needed here
    ''' </summary>
    ''' <returns></returns>
    Public Function PreviousDialogAction() As Boolean Implements IDialogUserControl.PreviousDialogAction
        Return False
    End Function

    ''' <summary>
    ''' Perform the next operations, not needed here
    ''' </summary>
    ''' <returns></returns>
    Public Function NextDialogAction() As Boolean Implements IDialogUserControl.NextDialogAction
        Return False
    End Function

    Public ReadOnly Property DialogSubTitle As Resources.ResourceId Implements IDialogUserControl.DialogSubTitle
        Get
            Return Resources.ResourceId.None
        End Get
    End Property

    Public ReadOnly Property DialogTitle As Resources.ResourceId
        Get
            Return Resources.ResourceId.Helpinstruction
        End Get
    End Property

    ''' <summary>
    ''' The ByRef parameter is never reassigned; only its Resources reference is kept. The function
    ''' returns True even when a lookup fails, because SetTexts handles its own errors.
    ''' </summary>
    Public Function Initialize(ByRef mainTemplateData As MainTemplateData) As Boolean
        _resources = mainTemplateData.Resources
        SetTexts()
        Return True
    End Function

    Private Sub SetTexts()
        ' One Try covers all seven assignments. If the third lookup throws, for example, the last
        ' five labels keep whatever text they had. The error is then logged under this class and
        ' method name instead of reaching the caller.
        Try
            lblCheck.Text = _resources.GetResource(Resources.ResourceId.Helpcheck)
            lblUpgrade.Text = _resources.GetResource(Resources.ResourceId.Helpupgrade)
            lblTriangle.Text = _resources.GetResource(Resources.ResourceId.Helptriangle)
            lblUncheck.Text = _resources.GetResource(Resources.ResourceId.Helpuncheck)
            lblChecked.Text = _resources.GetResource(Resources.ResourceId.Helpchecked)
            lblGrayUncheck.Text = _resources.GetResource(Resources.ResourceId.Helpgrayuncheck)
            lblGrayChecked.Text = _resources.GetResource(Resources.ResourceId.Helpgraychecked)

        Catch ex As Exception
            CommonFunction.PrintLogError("DcCustomSetupHelp", "SetTexts", "", ex)
        End Try
    End Sub
End Class
End Namespace
