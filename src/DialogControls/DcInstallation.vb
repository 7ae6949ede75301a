Option Strict Off
Option Explicit On

Imports Siemens.Automation.Setup.RaSetup.Interfaces
Imports Siemens.Automation.Setup.RaSetup.DialogBL
Imports Siemens.Automation.Setup.RaSetup.Controls
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Resources

Namespace DialogControls
''' <summary>
''' Page listing the components being installed. BlInstall's EnableButtonCancel is raised again as
''' this control's own event, and CallNextDialog raises NextDialog.
''' </summary>
Friend NotInheritable Class DcInstallation
    Inherits System.Windows.Forms.UserControl
    Implements IDialogUserControl


#Region "Members"

    ''' <summary>
    ''' Buisiness Logic
    ''' </summary>
    Private WithEvents _bl As BlInstall

#End Region 'Members

#Region "Events"
    Public Event NextDialog(ByVal sender As Object, ByVal e As EventArgs)

    Public Event EnableButtonCancel(ByVal sender As Object, ByVal e As EnableButtonCancelEventArgs)

    ''' <summary>
    ''' Enable Button Cancel Event Arguments passed to the consumer of the event.
    ''' </summary>
    <System.Runtime.InteropServices.ProgId("EnableButtonCancelEventArgs_NET.EnableButtonCancelEventArgs")> _
Public NotInheritable Class EnableButtonCancelEventArgs
        Inherits EventArgs
        ''' <summary>
        ''' True asks the owner to enable the Cancel button, False to disable it.
        ''' </summary>
        Public blnValue As Boolean

        Public Sub New(ByRef blnValue As Boolean)
            MyBase.New()
            ' The Boolean is copied into the field, so later changes to the caller's variable do
            ' not show in these arguments.
            Me.blnValue = blnValue
        End Sub
    End Class

    Public Sub CallNextDialog()
        ' e is Nothing, not EventArgs.Empty, so NextDialog handlers must not use it.
        RaiseEvent NextDialog(Me, Nothing)
    End Sub

    Public Sub FormQueryUnload(ByRef blnCancel As Boolean, ByRef intUnloadMode As Short)
        ' blnCancel is passed on ByRef, so any value BlInstall sets reaches the caller.
        _bl.FormQueryUnload(blnCancel, intUnloadMode)
    End Sub

    ''' <summary>
    ''' Set CancelButton enabled or disabled
    ''' </summary>
    ''' <param name="value">Enabled (true) / Disabled (false)</param>
    Private Sub m_Controller_EnableButtonCencel(ByRef value As Boolean) Handles _bl.EnableButtonCancel

        RaiseEvent EnableButtonCancel(Me, New EnableButtonCancelEventArgs(value))

    End Sub

#End Region 'Events  

#Region "Interface Implementation"

#Region "Methods"

    Public Function CancelDialogAction() As Boolean Implements Siemens.Automation.Setup.RaSetup.Interfaces.IDialogUserControl.CancelDialogAction

        Return False
    End Function

    Public Function PreviousDialogAction() As Boolean Implements Siemens.Automation.Setup.RaSetup.Interfaces.IDialogUserControl.PreviousDialogAction

        Return False
    End Function

#End Region 'Methods

#Region "Properties"

    Public ReadOnly Property DialogTitle() As ResourceId
        Get
            ' This page supplies no title, unlike DcInformation, which takes its title from its
            ' business logic.
            Return ResourceId.None
        End Get
    End Property

    ''' <summary>
    ''' Holds the Control's DialogSubTitle to be shown in CommonUserDialogHeader (pnlHeader)
    ''' </summary>
    ''' <value>ResourceId</value>
    ''' <returns>ResourceId</returns>
    Public ReadOnly Property DialogSubTitle() As ResourceId Implements Siemens.Automation.Setup.RaSetup.Interfaces.IDialogUserControl.DialogSubTitle
        Get
            Return ResourceId.None
        End Get
    End Property

    ''' <summary>
    ''' Next button is enabled.
    ''' </summary>
    ''' <returns>False - CallNextDialog event has to be raised</returns>
    Public Function NextDialogAction() As Boolean Implements Siemens.Automation.Setup.RaSetup.Interfaces.IDialogUserControl.NextDialogAction

        Return False
    End Function

#End Region 'Properties

#End Region 'Interface Implementation

#Region "Properties"

    Public ReadOnly Property InstallList() As InstallListView
        Get
            Return Me.InstallListView1
        End Get
    End Property

    Public ReadOnly Property TimerEnableCancelButton() As System.Windows.Forms.Timer
        Get
            Return Me.TimerEnableCancelButton1
        End Get
    End Property

    ''' <summary>
    ''' JobTimer.Enabled or JobTimer.Disabled
    ''' </summary>
    Public Property TimerEnabled() As Boolean
        Set(ByVal value As Boolean)
            ' JobTimer belongs to _bl. This property only forwards to it.
            _bl.JobTimer.Enabled = value
        End Set
        Get
            Return _bl.JobTimer.Enabled
        End Get
    End Property
    ''' <summary>
    ''' CancelSetup - Default is false
    ''' </summary>
    Public Property CancelSetup() As Boolean
        Set(ByVal value As Boolean)
            _bl.CancelSetup = value
        End Set
        Get
            Return _bl.CancelSetup
        End Get
    End Property

#End Region 'Properties


#Region "Methods"

    Public Function Initialize(ByRef mainTemplateData As Main.MainTemplateData, ByVal mainHWnd As Integer) As Boolean
        ' Initialize the InstallListView with components which are to be installed
        Me.InstallListView1.Initialized(mainTemplateData)


        _bl.Initialize(Me, mainTemplateData, mainHWnd)

        Return True
    End Function

    ''' <summary>
    ''' Refills the list only. _bl is not initialized again.
    ''' </summary>
    Public Function InitText(ByRef mainTemplateData As Main.MainTemplateData) As Boolean

        ' Initialize the InstallListView with components which are to be installed
        Me.InstallListView1.Initialized(mainTemplateData)

        Return True
    End Function


#End Region 'Methods

#Region "Control Events"

    Private Sub UserControl_Initialize()
        _bl = New BlInstall

        ' The designer only declares this timer. Assigning it to the WithEvents field here
        ' attaches the Tick handler. A new Timer starts disabled.
        TimerEnableCancelButton1 = New System.Windows.Forms.Timer
    End Sub

    Private Sub TimerEnableCancelButton1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TimerEnableCancelButton1.Tick
        _bl.TimerEnableCancelButton()
    End Sub

    ' The timer is not in the components container, so it is stopped and freed here.
    Private Sub DcInstallation_DisposeCancelTimer(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        If TimerEnableCancelButton1 IsNot Nothing Then
            TimerEnableCancelButton1.Stop()
            TimerEnableCancelButton1.Dispose()
        End If
    End Sub


#End Region 'Control Events


    Private Sub InstallListView1_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles InstallListView1.ItemSelectionChanged

        ' ItemSelectionChanged fires on deselection as well, so the item losing selection is also
        ' scrolled into view.
        e.Item.EnsureVisible()

    End Sub
End Class
End Namespace
