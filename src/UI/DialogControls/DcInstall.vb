' Hosts the install step: an install list view plus a timer, with the install work delegated to
' DialogBL.BlInstall. The business object's EnableButtonCancel event is re-raised as this
' control's own EnableButtonCancel event, wrapped in EnableButtonCancelEventArgs, and each timer
' tick calls back into the business object. Callers move on by calling CallNextDialog, which
' raises NextDialog. Initialize must run after UserControl_Initialize, because it uses the
' business object created there.
Namespace UI.DialogControls
Public NotInheritable Class DcInstall
    Inherits System.Windows.Forms.UserControl
    Implements RaSetup.DialogControls.IDialogUserControl

    Public Event NextDialog(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event EnableButtonCancel(ByVal sender As Object, ByVal e As DcInstall.EnableButtonCancelEventArgs)

    ''' <summary>
    ''' WithEvents makes the Handles clause on m_Controller_EnableButtonCencel attach whenever a new
    ''' object is assigned here.
    ''' </summary>
    Private WithEvents _bl As DialogBL.BlInstall

    Public Function CancelDialogAction() As Boolean Implements RaSetup.DialogControls.IDialogUserControl.CancelDialogAction
        Return False
    End Function

    Public Function PreviousDialogAction() As Boolean Implements RaSetup.DialogControls.IDialogUserControl.PreviousDialogAction
        Return False
    End Function

    ''' <summary>
    ''' Returns None, not a resource from the business object, so this step supplies no title;
    ''' DialogSubTitle does the same.
    ''' </summary>
    Public ReadOnly Property DialogTitle() As ParameterFiles.IniFiles.Resources.ResourceId Implements RaSetup.DialogControls.IDialogUserControl.DialogTitle
        Get
            Return ParameterFiles.IniFiles.Resources.ResourceId.None
        End Get
    End Property

    Public ReadOnly Property DialogSubTitle() As ParameterFiles.IniFiles.Resources.ResourceId Implements RaSetup.DialogControls.IDialogUserControl.DialogSubTitle
        Get
            Return ParameterFiles.IniFiles.Resources.ResourceId.None
        End Get
    End Property

    Public Function NextDialogAction() As Boolean Implements RaSetup.DialogControls.IDialogUserControl.NextDialogAction
        Return False
    End Function

    Public ReadOnly Property InstallList() As UI.Controls.InstallListView
        Get
            Return Me.InstallListView1
        End Get
    End Property

    ''' <summary>
    ''' Reads and writes the business object's JobTimer directly, so it fails while _bl is still
    ''' Nothing.
    ''' </summary>
    Public Property TimerEnabled() As Boolean
        Get
            Return Me._bl.JobTimer.Enabled
        End Get
        Set(ByVal Value As Boolean)
            _bl.JobTimer.Enabled = Value
        End Set
    End Property

    Public ReadOnly Property TimerEnableCancelButton() As Timer
        Get
            Return TimerEnableCancelButton1
        End Get
    End Property

    Public Property CancelSetup() As Boolean
        Get
            Return _bl.CancelSetup
        End Get
        Set(ByVal Value As Boolean)
            _bl.CancelSetup = Value
        End Set
    End Property

    Public Function Initialize(ByRef mainTemplateData As Main.MainTemplateData, ByVal mainHWnd As Integer) As Boolean
        ' Fills the list view before the business object is set up, so the list already has its
        ' template data when BlInstall.Initialize receives this control.
        InstallListView1.Initialized(mainTemplateData)
        _bl.Initialize(Me, mainTemplateData, mainHWnd)
        Return True
    End Function

    ''' <summary>
    ''' Refreshes only the list view from new template data and leaves the business object alone.
    ''' </summary>
    Public Function InitText(ByRef mainTemplateData As Main.MainTemplateData) As Boolean
        InstallListView1.Initialized(mainTemplateData)
        Return True
    End Function

    Public Sub CallNextDialog()
        ' Passes Nothing as the event arguments, so handlers must not read e.
        RaiseEvent NextDialog(Me, Nothing)
    End Sub

    Public Sub FormQueryUnload(ByRef blnCancel As Boolean, ByRef intUnloadMode As Short)
        _bl.FormQueryUnload(blnCancel, intUnloadMode)
    End Sub

    Private Sub m_Controller_EnableButtonCencel(ByRef value As Boolean) Handles _bl.EnableButtonCancel
        ' Wraps the business object's Boolean in event args so listeners get the standard
        ' sender/EventArgs signature.
        RaiseEvent EnableButtonCancel(Me, New DcInstall.EnableButtonCancelEventArgs(value))
    End Sub

    Private Sub TimerEnableCancelButton1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TimerEnableCancelButton1.Tick
        _bl.TimerEnableCancelButton()
    End Sub

    Private Sub UserControl_Initialize()
        Me._bl = New DialogBL.BlInstall

        ' Assigning the WithEvents timer field attaches the Tick handler below. Passing the
        ' components container lets the container dispose of the timer along with the control.
        Me.TimerEnableCancelButton1 = New System.Windows.Forms.Timer(Me.components)
    End Sub

    Private Sub InstallListView1_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles InstallListView1.ItemSelectionChanged
        ' Scrolls the list so that the item whose selection changed stays in view.
        e.Item.EnsureVisible()
    End Sub

    <System.Runtime.InteropServices.ProgId("EnableButtonCancelEventArgs_NET.EnableButtonCancelEventArgs")> _
   Public NotInheritable Class EnableButtonCancelEventArgs
        Inherits System.EventArgs
        Public blnValue As Boolean

        Public Sub New(ByRef blnValue As Boolean)
            ' Copies the Boolean into the field, so later changes to the caller's variable do not
            ' reach these event args.
            Me.blnValue = blnValue
        End Sub
    End Class

End Class
End Namespace
