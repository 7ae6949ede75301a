' Shows a product-selection page made of a list view, an unattended-installation check box and
' estimated-time and usage labels. All logic lives in a DialogBL.BlProductSelected object:
' Initialize passes it this control and the template data, and the public accessors let it fill in
' the controls. The only user input handled here is the check box, whose new CheckState is
' forwarded to the business object. Titles are read from the same object.
Imports Siemens.Automation.Setup.RaSetup.Interfaces

Namespace DialogControls
Friend Class DcProductSelected
    Implements IDialogUserControl

#Region "Private Fields"
    ''' <summary>
    ''' Created in UserControl_Initialize; the title properties and the check box handler depend on
    ''' it.
    ''' </summary>
    Private _bl As DialogBL.BlProductSelected
#End Region

    ''' <summary>
    ''' The designer controls are built before the business object is created.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
        UserControl_Initialize()
    End Sub

#Region "Dialog Control Public Properties"
    ''' <summary>
    ''' Dialog properties: Dialog Title, Dialog Subtile
    ''' </summary>
    Public ReadOnly Property DialogSubTitle() As ParameterFiles.Resources.ResourceId Implements Interfaces.IDialogUserControl.DialogSubTitle
        Get
            Return _bl.DialogSubTitle
        End Get
    End Property

    Public ReadOnly Property DialogTitle() As ParameterFiles.Resources.ResourceId
        Get
            Return _bl.DialogTitle
        End Get
    End Property

    ''' <summary>
    ''' Reads and writes ListView1.Height directly, so setting it resizes the list on screen.
    ''' </summary>
    Public Property TreeViewListHeight() As Integer
        Get
            Return ListView1.Height
        End Get
        Set(ByVal Value As Integer)
            ListView1.Height = Value
        End Set
    End Property

    Public ReadOnly Property TreeListView() As ListView
        Get
            Return ListView1
        End Get
    End Property

    Public ReadOnly Property CheckBoxUnattendedInstallation() As CheckBox
        Get
            Return chkUnattendedInstallation
        End Get
    End Property

    Public ReadOnly Property LabelEstimatedTime() As Label
        Get
            Return lblEstimatedTime
        End Get
    End Property

    Public ReadOnly Property LabelEstimatedTimeCount() As Label
        Get
            Return lblEstimatedTimeCount
        End Get
    End Property

    Public ReadOnly Property LabelRequired() As Label
        Get
            Return lblRequired
        End Get
    End Property

    Public ReadOnly Property LabelUsesCount() As Label
        Get
            Return lblUsesCount
        End Get
    End Property

#End Region

#Region "Public method in IDialogUserControl"

    ''' <summary>
    ''' Initialize dialog
    ''' </summary>
    ''' <param name="mainTemplateData"></param>
    ''' <returns></returns>
    Public Function Initialize(ByRef mainTemplateData As Main.MainTemplateData) As Boolean
        ' Always returns True, whatever the business object does.
        _bl.Initialize(Me, mainTemplateData)
        Return True
    End Function

    ''' <summary>
    ''' These three have no body, so each returns the default Boolean value, False, and does no
    ''' other work.
    ''' </summary>
    Public Function CancelDialogAction() As Boolean Implements Interfaces.IDialogUserControl.CancelDialogAction
    End Function

    Public Function PreviousDialogAction() As Boolean Implements Interfaces.IDialogUserControl.PreviousDialogAction
    End Function

    Public Function NextDialogAction() As Boolean Implements Interfaces.IDialogUserControl.NextDialogAction
    End Function

#End Region

#Region "Private Methods for all Controls"

    ''' <summary>
    ''' Fires on every check-state change, whether it comes from a user click or from code, and
    ''' passes the new CheckState value on to the business object.
    ''' </summary>
    Private Sub chkUnattendedInstallation_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles chkUnattendedInstallation.CheckStateChanged
        _bl.CheckBoxUnattendedInstallationClick(chkUnattendedInstallation.CheckState)
    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Initialize of User Control
    ''' </summary>
    Private Sub UserControl_Initialize()
        ' The only place the business object is created; it happens once per control instance.
        _bl = New DialogBL.BlProductSelected
    End Sub

#End Region
End Class
End Namespace
