Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.UI.DialogBL
Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Main

Namespace UI.DialogControls

''' <summary>
''' Final wizard page. The navigation actions return False in every case, and it raises
''' CallLicenseNeed when a license is still required.
''' </summary>
Public Class DcDone
    Implements IDialogUserControl

#Region "Properties"
    ''' <summary>
    ''' Created in the constructor by UserControl_Initialize, so it is never Nothing when Initialize
    ''' or InitializeOnly runs.
    ''' </summary>
    Private _bl As BlDone
#End Region

#Region "Constructors"
    ''' <summary>
    ''' This event is for controling the external license
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Event CallLicenseNeed(ByVal sender As Object, ByVal e As EventArgs)

#End Region

#Region "Implementation IDialogUserControl"

#Region "Methods"
    ''' <summary>
    ''' Returns False on every call, whatever the page state.
    ''' </summary>
    Public Function CancelDialogAction() As Boolean Implements IDialogUserControl.CancelDialogAction
        Return False
    End Function

    Public Function PreviousDialogAction() As Boolean Implements IDialogUserControl.PreviousDialogAction
        Return False
    End Function

    Public Function NextDialogAction() As Boolean Implements IDialogUserControl.NextDialogAction
        Return False
    End Function

#End Region

#Region "Properties"
    ''' <summary>
    ''' No subtitle. ResourceId.None is returned on every call.
    ''' </summary>
    Public ReadOnly Property DialogSubTitle() As Resources.ResourceId Implements IDialogUserControl.DialogSubTitle
        Get
            Return Resources.ResourceId.None
        End Get
    End Property

    Public ReadOnly Property DialogTitle() As Resources.ResourceId Implements IDialogUserControl.DialogTitle
        Get
            Return Resources.ResourceId.None
        End Get
    End Property

#End Region

#Region "Control accessors"

    ''' <summary>
    ''' Function to return Option Restart in Windows to AllSetup to check selected option
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property OptionRestartWindowsYes() As RadioButton
        Get
            ' The Yes and No restart options start hidden in the designer and are handed out so
            ' the host can show and read them.
            Return Me.optRestartWindowsYes
        End Get
    End Property
    ''' <summary>
    ''' Function to return No Option Restart in Windows to AllSetup to unCheck selected option
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property OptionRestartWindowsNo() As RadioButton
        Get
            Return Me.optRestartWindowsNo
        End Get
    End Property

    ''' <summary>
    ''' Function to return the Authorisierung button
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ButtonAuthorisierung() As System.Windows.Forms.Button
        Get
            ' Returns the same control as ButtonLicense, so a change through either accessor
            ' affects both.
            Return cmdLicence
        End Get
    End Property

    ''' <summary>
    ''' Function to return License button in Main template
    ''' </summary>
    ''' <value></value>
    ''' <returns>Button</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ButtonLicense() As System.Windows.Forms.Control
        Get
            Return cmdLicence
        End Get
    End Property

    ''' <summary>
    ''' Function to return the Done Instructions LAbel to AllSetup
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property LabelDoneInstructions() As System.Windows.Forms.Label
        Get
            Return lblDoneInstructions
        End Get
    End Property
    ''' <summary>
    ''' Function to return the Restart note label to AllSetup
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property LabelRestartNote() As System.Windows.Forms.Label
        Get
            Return lblRestartNote
        End Get
    End Property
    ''' <summary>
    ''' Function to return the Readme Reboot instruction Label
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property LabelReadmeRebootInstructions() As System.Windows.Forms.Label
        Get
            Return lblReadmeRebootInstructions
        End Get
    End Property

    ''' <summary>
    ''' Function to return the Text box Textto AllSetup
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property TextBoxText() As System.Windows.Forms.TextBox
        Get
            ' Starts hidden and read-only, with MaxLength 0, so there is no length limit for text
            ' set in code.
            Return txtText
        End Get
    End Property
#End Region

#End Region

#Region "Methods"
    ''' <summary>
    ''' Initialize the Dialog; 
    ''' </summary>
    ''' <param name="mainTemplateData"></param>
    ''' <returns>True if initialization was successful</returns>
    ''' <remarks></remarks>
    Public Function InitializeOnly(ByRef mainTemplateData As MainTemplateData) As Boolean
        ' Same as Initialize except that CallLicenseNeed is never raised here.
        StretchPicture(mainTemplateData.WelcomePicture)
        _bl.Initialize(Me, mainTemplateData, False)
        Return True
    End Function

    ''' <summary>
    ''' Initialize the Main template with the model
    ''' </summary>
    ''' <param name="mainTemplateData"></param>
    ''' <returns>True if initialization was successful</returns>
    ''' <remarks></remarks>
    Public Function Initialize(ByRef mainTemplateData As MainTemplateData) As Boolean
        StretchPicture(mainTemplateData.WelcomePicture)
        _bl.Initialize(Me, mainTemplateData, False)
        ' This is read only after _bl.Initialize has received this mainTemplateData.
        If _bl.ShowLicenseNeeded Then
            ' Raises the same event as the license button, with Nothing as EventArgs, so handlers
            ' must not rely on e.
            RaiseEvent CallLicenseNeed(Me, Nothing)
        End If

        Return True
    End Function


    ''' <summary>
    ''' Zoom the picture to place stretch method (not clip)
    ''' </summary>
    ''' <param name="welcomePicture"></param>
    ''' <remarks></remarks>
    Private Sub StretchPicture(ByRef welcomePicture As Image)
        Try
            ' If the picture is Nothing, the background is left as it was, which is white from the
            ' designer.
            If Not welcomePicture Is Nothing Then
                Me.Image1.BackgroundImageLayout = ImageLayout.Stretch
                Me.Image1.BackgroundImage = welcomePicture
            End If
        Catch ex As Exception
            ' The error is logged and swallowed, so initialization still returns True.
            CommonFunction.PrintLogError("DcDone", "StretchPicture", "", ex)
        End Try
    End Sub

    Private Sub cmdLicence_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLicence.Click
        RaiseEvent CallLicenseNeed(Me, Nothing)
    End Sub

    Private Sub UserControl_Initialize()
        ' This runs from the constructor after InitializeComponent.
        _bl = New BlDone
    End Sub 'Sub UserControl_Initialize
#End Region

    Private Sub lblReadmeRebootInstructions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblReadmeRebootInstructions.Click

    End Sub
End Class

End Namespace
