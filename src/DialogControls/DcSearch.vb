' Shows a wizard page whose label, status text, progress bar and timer are driven by a BlSearch
' object. The constructor creates that object. Initialize then passes it this control, the
' template data and False, and it can reach the inner controls through the read-only properties.
' When the search is done, CallNextDialog raises NextDialog so the parent form can move on.
Imports Siemens.Automation.Setup.RaSetup.Enums
Imports Siemens.Automation.Setup.RaSetup.Forms
Imports Siemens.Automation.Setup.RaSetup.Wizard
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Resources
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.Interfaces
Imports Siemens.Automation.Setup.RaSetup.DialogBL


Namespace DialogControls
Friend Class DcSearch
    Inherits System.Windows.Forms.UserControl
    Implements IDialogUserControl
    '----------------------------------------------------------------------------------------------------
    '----                                  PUBLIC PART
    '----------------------------------------------------------------------------------------------------
    Public Event NextDialog(ByVal sender As System.Object, ByVal e As System.EventArgs)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
        ' Creates _bl, which the title properties and Initialize read, so it must run before them.
        UserControl_Initialize()
    End Sub

#Region "IDialogUserControl"
    ''' <summary>
    ''' All three navigation actions return False, and this page does nothing of its own on them.
    ''' </summary>
    Public Function CancelDialogAction() As Boolean Implements IDialogUserControl.CancelDialogAction
        Return (False)
    End Function
    Public Function PreviousDialogAction() As Boolean Implements IDialogUserControl.PreviousDialogAction
        Return (False)
    End Function

    Public Function NextDialogAction() As Boolean Implements IDialogUserControl.NextDialogAction
        Return (False)
    End Function

    Public ReadOnly Property DialogSubTitle() As ResourceId Implements IDialogUserControl.DialogSubTitle
        Get
            Return (_bl.DialogSubTitle)
        End Get
    End Property
    Public ReadOnly Property DialogTitle() As ResourceId
        Get
            Return (_bl.DialogTitle)
        End Get
    End Property

#End Region
    ''' <summary>
    ''' The four properties from here on give the logic object, which Initialize hands Me, access to
    ''' the page's label, status text, progress bar and timer.
    ''' </summary>
    Public ReadOnly Property LabelSearch() As System.Windows.Forms.Label
        Get
            Return Me.lblSearch2
        End Get
    End Property
    Public ReadOnly Property LabelStatus() As System.Windows.Forms.Label
        Get
            Return Me.lblStatus
        End Get
    End Property
    Public ReadOnly Property BarControl() As System.Windows.Forms.ProgressBar
        Get
            Return Me.ProgressBar1
        End Get
    End Property
    Public ReadOnly Property TimerOne() As System.Windows.Forms.Timer
        Get
            Return Me.Timer1
        End Get
    End Property
    Public Function Initialize(ByRef mainTemplateData As MainTemplateData) As Boolean
        ' Passes False as the third argument and always reports success, whatever the logic object
        ' did.
        _bl.Initialize(Me, mainTemplateData, False)
        Return True
    End Function
    ''' <summary>
    ''' NextDialog carries Nothing as its event arguments, so handlers must not read from them.
    ''' </summary>
    Public Sub CallNextDialog()
        'trigger the event so that the parent form will see
        RaiseEvent NextDialog(Me, Nothing)
    End Sub
    '----------------------------------------------------------------------------------------------------
    '----                                  PRIVATE PART
    '----------------------------------------------------------------------------------------------------

    Private _bl As BlSearch
    Private Sub UserControl_Initialize()
        _bl = New BlSearch
    End Sub
End Class
End Namespace
