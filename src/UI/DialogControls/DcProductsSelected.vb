' A user control that shows the selected products in a list view, with labels for time and size
' figures and a check box for unattended installation. Its dialog titles, its setup and the check
' box changes are all passed on to the object held in _bl. Initialize hands that object the
' control itself and the template data. The object can then reach the list, check box and labels
' through the accessors below, and the list height through a read/write property.
Imports System.ComponentModel
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles

Namespace UI.DialogControls
Public Class DcProductsSelected
    Implements Siemens.Automation.Setup.RaSetup.DialogControls.IDialogUserControl

    ''' <summary>
    ''' Assigned only in UserControl_Initialize. Every member below that reads it needs that routine
    ''' to have run first, or the access raises a null reference error.
    ''' </summary>
    Private _bl As DialogBL.BlProductSelected

    ''' <summary>
    ''' Both title ids are read from _bl on each access. The control caches neither.
    ''' </summary>
    Public ReadOnly Property DialogSubTitle() As IniFiles.Resources.ResourceId Implements Setup.RaSetup.DialogControls.IDialogUserControl.DialogSubTitle
        Get
            DialogSubTitle = _bl.DialogSubTitle
        End Get
    End Property

    Public ReadOnly Property DialogTitle() As IniFiles.Resources.ResourceId Implements Setup.RaSetup.DialogControls.IDialogUserControl.DialogTitle
        Get
            DialogTitle = _bl.DialogTitle
        End Get
    End Property

    Public Function CancelDialogAction() As Boolean Implements Setup.RaSetup.DialogControls.IDialogUserControl.CancelDialogAction

    End Function

    Public Function PreviousDialogAction() As Boolean Implements Setup.RaSetup.DialogControls.IDialogUserControl.PreviousDialogAction

    End Function

    Public Function NextDialogAction() As Boolean Implements Setup.RaSetup.DialogControls.IDialogUserControl.NextDialogAction

    End Function

    ''' <summary>
    ''' Reads and writes ListView1's height directly, so a caller can resize the list without
    ''' reaching into the control's fields.
    ''' </summary>
    Public Property TreeViewListHeight() As Integer
        Get
            Return ListView1.Height
        End Get
        Set(ByVal Value As Integer)
            ListView1.Height = Value
        End Set
    End Property

    Public ReadOnly Property TreeListView() As System.Windows.Forms.ListView
        Get
            TreeListView = ListView1
        End Get
    End Property


    Public ReadOnly Property CheckBoxUnattendedInstallation() As CheckBox
        Get
            CheckBoxUnattendedInstallation = chkUnattendedInstallation
        End Get
    End Property

    Public ReadOnly Property LabelEstimatedTime() As Label
        Get
            LabelEstimatedTime = lblEstimatedTime
        End Get
    End Property

    Public ReadOnly Property LabelEstimatedTimeCount() As Label
        Get
            LabelEstimatedTimeCount = lblEstimatedTimeCount
        End Get
    End Property

    Public ReadOnly Property LabelRequired() As Label
        Get
            LabelRequired = lblRequired
        End Get
    End Property

    Public ReadOnly Property LabelUsesCount() As Label
        Get
            LabelUsesCount = lblUsesCount
        End Get
    End Property
    ''' <summary>
    ''' Returns True whenever _bl.Initialize finishes without throwing. No result from that call is
    ''' checked here.
    ''' </summary>
    Public Function Initialize(ByRef mainTemplateData As Main.MainTemplateData) As Boolean
        _bl.Initialize(Me, mainTemplateData)
        Return True
    End Function

    ''' <summary>
    ''' CheckStateChanged fires for changes made in code as well as by the user. The Checked value
    ''' passed on is the state after the change.
    ''' </summary>
    Private Sub chkUnattendedInstallation_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkUnattendedInstallation.CheckStateChanged
        _bl.CheckBoxUnattendedInstallationClick(chkUnattendedInstallation.Checked)
    End Sub

    Private Sub UserControl_Initialize()
        _bl = New DialogBL.BlProductSelected()
    End Sub


End Class
End Namespace
