' Presents a package-selection page built around a tri-state tree view and hands every decision to
' a DialogBL.BlPackages object. Mouse clicks, arrow-key moves and check-state changes on the tree
' are passed to that object, and each is followed by an EnableButtonContinue event that carries
' the object's current EnableButtonContinue value. Initialize hands this control and the template
' data to the business object, then raises the same event so the host gets the button state before
' any user input. Titles are read from the business object too.
Imports Siemens.Automation.Setup.RaSetup.UI.Controls
Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles

Namespace UI.DialogControls
Public Class DcPackages
    Implements IDialogUserControl

    ''' <summary>
    ''' Business object created in UserControl_Initialize; every property and handler below reads
    ''' through it, so it must exist before any of them run.
    ''' </summary>
    Private _bl As DialogBL.BlPackages

    ''' <summary>
    ''' InitializeComponent must run first because UserControl_Initialize sets the state image list
    ''' on TriStateTreeView1, which the designer code creates.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
        UserControl_Initialize()
    End Sub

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

    ''' <summary>
    ''' These accessors expose the designer controls to code holding this control, such as the
    ''' business object that receives Me in Initialize.
    ''' </summary>
    Public ReadOnly Property TextBoxDescription() As System.Windows.Forms.TextBox
        Get
            Return txtDescription
        End Get
    End Property

    Public ReadOnly Property FrameDescription() As System.Windows.Forms.GroupBox
        Get
            Return fraDescription
        End Get
    End Property

    Public ReadOnly Property GetTriStateTreeView() As TriStateTreeView
        Get
            Return TriStateTreeView1
        End Get
    End Property

    Private Sub UserControl_Initialize()
        _bl = New DialogBL.BlPackages
        TriStateTreeView1.SetStateImageList(StateImageList)
    End Sub

    Private Sub TriStateTreeView1_NodeChangeStatus(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNode, ByVal treeNodeCheckBoxState As CheckBoxState) Handles TriStateTreeView1.NodeChangeStatus
        ChangeNodeStatus(e, treeNodeCheckBoxState)
    End Sub

    Private Sub TriStateTreeView1_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TriStateTreeView1.NodeMouseClick
        SelectTreeNode(e.Node)

    End Sub

    ''' <summary>
    ''' Shared by the mouse and keyboard paths: it makes the node current, tells the business
    ''' object, then reports the resulting continue-button state.
    ''' </summary>
    Private Sub SelectTreeNode(ByVal node As TreeNode)

        TriStateTreeView1.SelectedNode = node
        _bl.TriStateTreeViewChangeNode(node)

        RaiseEvent EnableButtonContinue(Me, New EnableButtonContinueEventArgs(_bl.EnableButtonContinue))
    End Sub

    Public Event EnableButtonContinue(ByVal sender As Object, ByVal e As EnableButtonContinueEventArgs)

    ''' <summary>
    ''' The business object is updated before the event is raised, so the event carries the state
    ''' after the change.
    ''' </summary>
    Private Sub ChangeNodeStatus(ByVal e As System.Windows.Forms.TreeNode, ByVal treeNodeCheckBoxState As CheckBoxState)

        _bl.TriStateTreeViewChangeStatus(e, treeNodeCheckBoxState)
        RaiseEvent EnableButtonContinue(Me, New EnableButtonContinueEventArgs(_bl.EnableButtonContinue))
    End Sub

    ''' <summary>
    ''' Runs on key release, after the tree has already moved the selection, so the new node goes
    ''' through the same path as a click; keys other than Up and Down are ignored.
    ''' </summary>
    Private Sub TriStateTreeView1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TriStateTreeView1.KeyUp
        Select Case e.KeyCode
            Case Keys.Up
                SelectTreeNode(TriStateTreeView1.SelectedNode)
            Case Keys.Down
                SelectTreeNode(TriStateTreeView1.SelectedNode)
        End Select
    End Sub

    ''' <summary>
    ''' Defines the argument of the EnableButtonContinue event
    ''' </summary>
    <Runtime.InteropServices.ProgId("EnableButtonContinueEventArgs_NET.EnableButtonContinueEventArgs")> _
    Public NotInheritable Class EnableButtonContinueEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' True when the host should enable its continue button.
        ''' </summary>
        Public isEnabled As Boolean

        ''' <summary>
        ''' Standard constructor of the event argument
        ''' </summary>
        ''' <param name="blnValue">True if the continue button is enabled</param>
        Public Sub New(ByRef blnValue As Boolean)
            isEnabled = blnValue
        End Sub

    End Class

    ''' <summary>
    ''' Always returns True; the event raised here gives the host an initial continue-button state.
    ''' </summary>
    Public Function Initialize(ByRef mainTemplateData As Main.MainTemplateData) As Boolean
        _bl.Initialize(Me, mainTemplateData)

        RaiseEvent EnableButtonContinue(Me, New EnableButtonContinueEventArgs(_bl.EnableButtonContinue))
        Return True
    End Function

    Public Function CancelDialogAction() As Boolean Implements IDialogUserControl.CancelDialogAction
        Return False
    End Function

    Public Function PreviousDialogAction() As Boolean Implements IDialogUserControl.PreviousDialogAction
        Return False
    End Function

    ''' <summary>
    ''' The business object does the work for Next; this method itself always returns False, as
    ''' Cancel and Previous do.
    ''' </summary>
    Public Function NextDialogAction() As Boolean Implements IDialogUserControl.NextDialogAction
        _bl.NextDialogAction()
        Return False
    End Function


End Class
End Namespace
