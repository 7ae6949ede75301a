' Hosts a wizard dialog page that takes its titles and setup from a BlTermInstallation object and
' exposes its information text box to that object. UserControl_Initialize must create the object
' before Initialize or either title property is used.
Imports System.Windows.Forms
Imports Siemens.Automation.Setup.RaSetup.Interfaces
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Resources
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.DialogBL
Namespace DialogControls
Friend Class DcTermInstallation

    Inherits UserControl
    Implements IDialogUserControl

    Private _bl As BlTermInstallation

    ''' <summary>
    ''' Cancel, Previous and Next have empty bodies, so each does nothing and returns False.
    ''' </summary>
    Public Function CancelDialogAction() As Boolean Implements IDialogUserControl.CancelDialogAction
    End Function

    Public Function PreviousDialogAction() As Boolean Implements IDialogUserControl.PreviousDialogAction
    End Function

    Public Function NextDialogAction() As Boolean Implements IDialogUserControl.NextDialogAction

    End Function

    Public ReadOnly Property DialogSubTitle() As ResourceId Implements IDialogUserControl.DialogSubTitle
        Get
            Return Me._bl.DialogSubTitle
        End Get
    End Property

    Public ReadOnly Property DialogTitle() As ResourceId
        Get
            Return Me._bl.DialogTitle
        End Get
    End Property

    Public ReadOnly Property TextBoxInformation() As TextBox
        Get
            Return Me.InformationText
        End Get
    End Property

    ''' <summary>
    ''' isTermBundle defaults to False and is passed by reference to the business object together
    ''' with this control and the template data. The function always reports success.
    ''' </summary>
    Public Function Initialize(ByRef mainTemplateData As MainTemplateData, Optional ByRef isTermBundle As Boolean = False) As Boolean

        Me._bl.Initialize(Me, mainTemplateData, isTermBundle)
        Return True
    End Function

    Private Sub UserControl_Initialize()
        Me._bl = New BlTermInstallation
    End Sub


End Class
End Namespace
