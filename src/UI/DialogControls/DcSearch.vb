' A Windows Forms user control for a search step in a dialog sequence. The constructor creates its
' BlSearch object, and both titles are read from it. Initialize passes the control itself and the
' template data to BlSearch. The public read-only properties expose the search label, status
' label, progress bar and timer to outside code. CallNextDialog raises NextDialog to move on.
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.UI.DialogBL

Namespace UI.DialogControls
Public Class DcSearch
    Inherits System.Windows.Forms.UserControl
    Implements IDialogUserControl
    Public Event NextDialog(ByVal sender As Object, ByVal e As System.EventArgs)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
        ' Must run before any title property is read, since those getters dereference _bl and
        ' would throw while it is Nothing.
        UserControl_Initialize()
    End Sub

    ''' <summary>
    ''' All three dialog actions return False whatever the control's state.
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

    Private _bl As BlSearch

    Public ReadOnly Property DialogSubTitle() As Resources.ResourceId Implements IDialogUserControl.DialogSubTitle
        Get
            Return _bl.DialogSubTitle
        End Get
    End Property

    Public ReadOnly Property DialogTitle() As Resources.ResourceId Implements IDialogUserControl.DialogTitle
        Get
            Return _bl.DialogTitle
        End Get
    End Property

    Public ReadOnly Property LabelSearch() As Label
        Get
            Return lblSearch2
        End Get
    End Property


    Public ReadOnly Property LabelStatus() As Label
        Get
            Return lblStatus
        End Get
    End Property


    Public ReadOnly Property BarControl() As System.Windows.Forms.ProgressBar
        Get
            Return ProgressBar1
        End Get
    End Property

    Public ReadOnly Property TimerOne() As System.Windows.Forms.Timer
        Get
            Return Timer1
        End Get
    End Property

    Public Function Initialize(ByRef mainTemplateData As MainTemplateData) _
       As Boolean

        ' Always reports True once this call returns, without checking anything BlSearch does.
        _bl.Initialize(Me, mainTemplateData, False, False)
        Return True
    End Function

    Public Sub CallNextDialog()
        ' Handlers receive Nothing as the event arguments, so they must not read e.
        RaiseEvent NextDialog(Me, Nothing)
    End Sub

    Private Sub UserControl_Initialize()
        _bl = New BlSearch()
    End Sub
End Class
End Namespace
