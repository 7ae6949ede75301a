' Shows an information step of the setup dialog sequence: the control holds a
' DialogBL.BlInformation object, hands it itself and the template data, and reads its title and
' subtitle resource ids from it. All three dialog actions return False.
Namespace UI.DialogControls
Public NotInheritable Class DcInformation
    Inherits System.Windows.Forms.UserControl
    Implements RaSetup.DialogControls.IDialogUserControl

    ''' <summary>
    ''' Stays Nothing until UserControl_Initialize runs, so DialogTitle, DialogSubTitle and
    ''' Initialize need that routine to have run first.
    ''' </summary>
    Private _bl As DialogBL.BlInformation

    Public Function CancelDialogAction() As Boolean Implements RaSetup.DialogControls.IDialogUserControl.CancelDialogAction
        Return False
    End Function

    Public Function PreviousDialogAction() As Boolean Implements RaSetup.DialogControls.IDialogUserControl.PreviousDialogAction
        Return False
    End Function

    Public Function NextDialogAction() As Boolean Implements RaSetup.DialogControls.IDialogUserControl.NextDialogAction
        Return False
    End Function

    Public ReadOnly Property DialogSubTitle() As ParameterFiles.IniFiles.Resources.ResourceId Implements RaSetup.DialogControls.IDialogUserControl.DialogSubTitle
        Get
            Return _bl.DialogSubTitle
        End Get
    End Property

    Public ReadOnly Property DialogTitle() As ParameterFiles.IniFiles.Resources.ResourceId Implements RaSetup.DialogControls.IDialogUserControl.DialogTitle
        Get
            Return _bl.DialogTitle
        End Get
    End Property

    Public ReadOnly Property TextBoxInformation() As TextBox
        Get
            Return Me.txtInformation
        End Get
    End Property

    Public Function Initialize(ByRef mainTemplateData As Main.MainTemplateData) As Boolean
        ' Passes the control itself so the business object can reach its controls, for example
        ' through TextBoxInformation.
        Me._bl.Initialize(Me, mainTemplateData)
        Return True
    End Function

    'Gets called at the very beginning; throws exceptions if error occur
    Private Sub UserControl_Initialize()
        Me._bl = New DialogBL.BlInformation
    End Sub
End Class
End Namespace
