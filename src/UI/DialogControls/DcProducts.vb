' Presents a tri-state product tree with a description box, a destination path and required-space
' labels, and hands every user action to a BlProducts logic object that holds the dialog's state.
' After each tree selection, checkbox change or initialization, the control re-reads that object's
' continue flag and raises EnableButtonContinue so the host can enable or disable its continue
' button. A browse click is not completed here. The logic object supplies a start path, an
' instruction label and a behaviour, which go to the host through CallBrowseDir. The host then
' passes the chosen path back through ButtonBrowseDirClickAfter.
Namespace UI.DialogControls
Public Class DcProducts
    Implements Siemens.Automation.Setup.RaSetup.DialogControls.IDialogUserControl


    ''' <summary>
    ''' Created during construction by UserControl_Initialize, so it exists before any property or
    ''' handler below reads it.
    ''' </summary>
    Private _bl As UI.DialogBL.BlProducts

    Public Event EnableButtonContinue As EnableButtonContinueEventHandler

    Public Event CallBrowseDir As CallBrowseDirEventHandler

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
        ' Runs after InitializeComponent because it uses TriStateTreeView1 and StateImageList,
        ' which that call creates.
        UserControl_Initialize()
    End Sub

    Public ReadOnly Property DialogTitle() As Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles.Resources.ResourceId Implements Siemens.Automation.Setup.RaSetup.DialogControls.IDialogUserControl.DialogTitle
        Get
            Return _bl.DialogTitle
        End Get
    End Property

    Public ReadOnly Property DialogSubTitle() As Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles.Resources.ResourceId Implements Siemens.Automation.Setup.RaSetup.DialogControls.IDialogUserControl.DialogSubTitle
        Get
            Return _bl.DialogSubTitle
        End Get
    End Property

    Public Function CancelDialogAction() As Boolean Implements Siemens.Automation.Setup.RaSetup.DialogControls.IDialogUserControl.CancelDialogAction
        'This function is called by the controller to execute all necessary operations,
        'when the ButtonCancel is pressed (not implemented)
        '
        'returns true  -> cancel
        'returns false -> don't cancel
        Return False
    End Function

    Public Function PreviousDialogAction() As Boolean Implements Siemens.Automation.Setup.RaSetup.DialogControls.IDialogUserControl.PreviousDialogAction
        ' Going back resets the selection to the first root node when the tree has any nodes, and
        ' always returns True so backward navigation is never blocked.
        If Me.TriStateTreeView1.Nodes.Count > 0 Then Me.TriStateTreeView1.SelectedNode = Me.TriStateTreeView1.Nodes.Item(0)
        Return True
    End Function

    Public Function NextDialogAction() As Boolean Implements Siemens.Automation.Setup.RaSetup.DialogControls.IDialogUserControl.NextDialogAction
        Try
            ' The wait cursor is set and DoEvents is pumped so it shows before the possibly
            ' lengthy logic call runs.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            System.Windows.Forms.Application.DoEvents()
            Dim bResult As Boolean = _bl.NextDialogAction()
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            ' This sets the selection directly instead of calling SelectTreeNode, so the logic
            ' object is not told about this node and no EnableButtonContinue is raised.
            If Me.TriStateTreeView1.Nodes.Count > 0 AndAlso Me.TriStateTreeView1.SelectedNode Is Nothing Then
                Me.TriStateTreeView1.SelectedNode = Me.TriStateTreeView1.Nodes.Item(0)
            End If
            Return bResult
        Catch ex As Exception
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
        Return False
    End Function

    Public ReadOnly Property ShowButtonDiscSpace() As Boolean
        Get
            Return _bl.ShowButtonDiscSpace
        End Get
    End Property
    Public ReadOnly Property GetTriStateTreeView() As Siemens.Automation.Setup.RaSetup.UI.Controls.TriStateTreeView
        Get
            Return TriStateTreeView1
        End Get
    End Property
    Public ReadOnly Property LabelDestination() As System.Windows.Forms.Label
        Get
            Return Me.lblDestination
        End Get
    End Property
    Public ReadOnly Property LabelDestinationPath() As System.Windows.Forms.Label
        Get
            Return Me.lblDestinationPath
        End Get
    End Property
    Public ReadOnly Property LabelRequired() As System.Windows.Forms.Label
        Get
            Return Me.lblRequired
        End Get
    End Property
    Public ReadOnly Property TextBoxDescription() As System.Windows.Forms.TextBox
        Get
            Return Me.txtDescription
        End Get
    End Property
    Public ReadOnly Property LabelRequiredCount() As System.Windows.Forms.Label
        Get
            Return Me.lblRequiredCount
        End Get
    End Property
    Public ReadOnly Property ButtonReadMe() As System.Windows.Forms.Control
        Get
            Return Me.btnReadMe
        End Get
    End Property
    Public ReadOnly Property ButtonBrowseDir() As System.Windows.Forms.Control
        Get
            Return Me.btnBrowseDir
        End Get
    End Property

    ''' <summary>
    ''' The path is ByRef and forwarded unchanged, so any change the logic object makes to it
    ''' reaches the host's variable.
    ''' </summary>
    Public Function ButtonBrowseDirClickAfter(ByRef strNewDestinationPath As String) As Boolean
        Return _bl.ButtonBrowseDirClickAfter(strNewDestinationPath)
    End Function

    Public Sub SetFocusTreeListView()
        Me.TriStateTreeView1.Focus()
    End Sub

    ''' <summary>
    ''' The logic object receives this control and the template data before the description box is
    ''' locked and before the first EnableButtonContinue is raised, so the host's button starts in
    ''' the state the logic object sets up. It returns True whatever the logic object does.
    ''' </summary>
    Public Function Initialize(ByRef mainTemplateData As Siemens.Automation.Setup.RaSetup.Main.MainTemplateData) As Boolean
        _bl.Initialize(Me, mainTemplateData)
        Me.txtDescription.ReadOnly = True
        RaiseEvent EnableButtonContinue(Me, New EnableButtonContinueEventArgs(_bl.EnableButtonContinue))
        Return True
    End Function

    ''' <summary>
    ''' Lets outside code re-publish the continue flag after changing dialog state through the
    ''' exposed labels or tree.
    ''' </summary>
    Public Sub CallEnableButtonContinue()
        RaiseEvent EnableButtonContinue(Me, New EnableButtonContinueEventArgs(_bl.EnableButtonContinue))
    End Sub

    ''' <summary>
    ''' The logic object is updated first and the flag is read afterwards, so the event carries the
    ''' state that includes this checkbox change.
    ''' </summary>
    Private Sub TriStateTreeView1_NodeChangeStatus(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNode, ByVal treeNodeCheckBoxState As Siemens.Automation.Setup.RaSetup.UI.Controls.CheckBoxState) Handles TriStateTreeView1.NodeChangeStatus
        _bl.TriStateTreeViewChangeStatus(e, treeNodeCheckBoxState)
        RaiseEvent EnableButtonContinue(Me, New EnableButtonContinueEventArgs(_bl.EnableButtonContinue))
    End Sub

    Private Sub TriStateTreeView1_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TriStateTreeView1.NodeMouseClick
        SelectTreeNode(e.Node)
    End Sub

    ''' <summary>
    ''' Handled on KeyUp so SelectedNode already holds the node the arrow key moved to. Keys other
    ''' than Up and Down are ignored.
    ''' </summary>
    Private Sub TriStateTreeView1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TriStateTreeView1.KeyUp
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up
                SelectTreeNode(Me.TriStateTreeView1.SelectedNode)
            Case System.Windows.Forms.Keys.Down
                SelectTreeNode(Me.TriStateTreeView1.SelectedNode)
        End Select
    End Sub

    ''' <summary>
    ''' This is the shared path for mouse and arrow-key selection. It sets the tree selection, tells
    ''' the logic object about the node, then raises the continue flag.
    ''' </summary>
    Private Sub SelectTreeNode(ByVal node As System.Windows.Forms.TreeNode)
        Me.TriStateTreeView1.SelectedNode = node
        _bl.TriStateTreeViewChangeNode(node)
        RaiseEvent EnableButtonContinue(Me, New EnableButtonContinueEventArgs(_bl.EnableButtonContinue))
    End Sub

    Private Sub btnReadMe_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnReadMe.Click
        _bl.ReadmeBtnClick()
    End Sub

    Private Sub btnBrowseDir_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnBrowseDir.Click
        ' These locals start empty or at their defaults. The values they hold after
        ' ButtonBrowseDirClick returns are what the CallBrowseDir event carries to the host.
        Dim strDestinationPath As String = String.Empty
        Dim browseInstructionLabel As Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles.Resources.ResourceId
        Dim selectBehaviour As Siemens.Automation.Setup.RaSetup.UI.DialogBL.BlBrowseDir.BrowseDirBehaviour

        _bl.ButtonBrowseDirClick(strDestinationPath, browseInstructionLabel, selectBehaviour)
        RaiseEvent CallBrowseDir(Me, New CallBrowseDirEventArgs(strDestinationPath, browseInstructionLabel, selectBehaviour))

    End Sub

    Private Sub UserControl_Initialize()
        _bl = New UI.DialogBL.BlProducts
        ' Gives the tree the image list it draws its checkbox states from.
        TriStateTreeView1.SetStateImageList(StateImageList)
    End Sub


#Region " EventArgs for CallBrowseDir "
    Public Delegate Sub CallBrowseDirEventHandler(ByVal sender As Object, ByVal e As CallBrowseDirEventArgs)

    ''' <summary>
    ''' Event data for CallBrowseDir, exposed as public fields that the constructor fills once. The
    ''' ProgId attribute sets the name under which COM sees the class.
    ''' </summary>
    <System.Runtime.InteropServices.ProgId("CallBrowseDirEventArgs_NET.CallBrowseDirEventArgs")> Public NotInheritable Class CallBrowseDirEventArgs
        Inherits System.EventArgs

        Public DestinationPath As String
        Public BrowseInstructionLabel As Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles.Resources.ResourceId
        Public SelectBehaviour As Siemens.Automation.Setup.RaSetup.UI.DialogBL.BlBrowseDir.BrowseDirBehaviour

        Public Sub New(ByVal strDestinationPath As String, ByVal browseInstructionLabel As Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles.Resources.ResourceId, ByVal selectBehaviour As Siemens.Automation.Setup.RaSetup.UI.DialogBL.BlBrowseDir.BrowseDirBehaviour)
            Me.DestinationPath = strDestinationPath
            Me.BrowseInstructionLabel = browseInstructionLabel
            Me.SelectBehaviour = selectBehaviour
        End Sub
    End Class
#End Region

#Region " EventArgs for EnableButtonContinue "
    Public Delegate Sub EnableButtonContinueEventHandler(ByVal sender As Object, ByVal e As EnableButtonContinueEventArgs)

    ''' <summary>
    ''' Event data for EnableButtonContinue. The constructor takes its argument ByRef but only
    ''' copies it into isEnabled.
    ''' </summary>
    <System.Runtime.InteropServices.ProgId("EnableButtonContinueEventArgs_NET.EnableButtonContinueEventArgs")> Public NotInheritable Class EnableButtonContinueEventArgs
        Inherits System.EventArgs

        Public isEnabled As Boolean

        Public Sub New(ByRef value As Boolean)
            Me.isEnabled = value
        End Sub
    End Class
#End Region

End Class ' class DcProducts
End Namespace
