Option Strict On
Option Explicit On

Imports Siemens.Automation.Setup.RaSetup.DialogBL
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Resources
Imports Siemens.Automation.Setup.RaSetup.Interfaces
Imports Siemens.Automation.Setup.RaSetup.Controls
Imports Siemens.Automation.Setup.RaSetup.Main

Namespace DialogControls

	Friend Class DcProducts
		Inherits System.Windows.Forms.UserControl
        Implements IDialogUserControl

		'/// <summary>
		'/// Interface to the Business layer
		'/// </summary>
		'/// <remarks></remarks>
        Private _bl As BlProducts

        <System.Diagnostics.DebuggerNonUserCode()> _
        Public Sub New()
            InitializeComponent()
            ' Must follow InitializeComponent because it uses TriStateTreeView1 and
            ' StateImageList. Every member that touches _bl depends on the object created here.
            UserControl_Initialize()
        End Sub


#Region "Interface IDialogUserControl"
        Public ReadOnly Property DialogTitle() As ResourceId
            Get
                Return _bl.DialogTitle
            End Get
        End Property

        '''<seealso cref="IDialogUserControl.DialogSubTitle"/>
        Public ReadOnly Property DialogSubTitle() As ResourceId Implements IDialogUserControl.DialogSubTitle
            Get
                Return _bl.DialogSubTitle
            End Get
        End Property

        '''<summary>Action before next dialog page if user clicks on cancel button</summary>
        '''<seealso cref="IDialogUserControl.CancelDialogAction"/>
        Public Function CancelDialogAction() As Boolean Implements IDialogUserControl.CancelDialogAction
            Return False
        End Function

        '''<summary>Action before previous dialog page if user clicks on Previous button</summary>
        '''<seealso cref="IDialogUserControl.PreviousDialogAction"/>
        Public Function PreviousDialogAction() As Boolean Implements IDialogUserControl.PreviousDialogAction
            If Me.TriStateTreeView1.Nodes.Count > 0 Then
                ' Resets the selection to the first node before leaving. As on Next, this bypasses
                ' SelectTreeNode, so no description update and no EnableButtonContinue event
                ' follow.
                Me.TriStateTreeView1.SelectedNode = Me.TriStateTreeView1.Nodes.Item(0)
            End If

            Return True
        End Function

        '''<summary>Action before next dialog page if user clicks on Next button</summary>
        '''<seealso cref="IDialogUserControl.NextDialogAction"/>
        Public Function NextDialogAction() As Boolean Implements IDialogUserControl.NextDialogAction
            ' If the wait cursor is reset only in the Catch block, an exception leaves the
            ' function through the Catch block, which logs it and returns False.
            Try
                Cursor.Current = Cursors.WaitCursor
                ' Lets the wait cursor appear before the blocking business-layer call.
                Application.DoEvents()

                Dim isNextActionOK As Boolean = _bl.NextDialogAction

                Cursor.Current = Cursors.Default


                ' The guard keeps an empty tree from throwing on Nodes.Item(0). The selection is
                ' set directly, not through SelectTreeNode, so the business layer is not told of
                ' it and Continue is not re-evaluated.
                If Me.TriStateTreeView1.Nodes.Count > 0 Then
                    Me.TriStateTreeView1.SelectedNode = Me.TriStateTreeView1.Nodes.Item(0)
                End If

                Return isNextActionOK
            Catch ex As Exception
                Cursor.Current = Cursors.Default
                StaticClasses.CommonFunction.PrintLogError("DcProducts", "NextDialogAction", "", ex)
                Return False
            End Try
        End Function

        '''<summary>Value of the tecnology specific attribute
        ''' ShowButtonDiscSpace
        ''' if value equal true then call disc space button will be visible </summary>
        Public ReadOnly Property ShowButtonDiscSpace() As Boolean
            Get
                Return _bl.ShowButtonDiscSpace
            End Get
        End Property

#End Region

#Region "TechSpec implementation"
		'/// <summary>
		'/// Tecnology specific methode: Get the Tri State Treeview
		'/// </summary>
		'/// <returns></returns>
		'/// <remarks></remarks>
        Public ReadOnly Property GetTriStateTreeView() As TriStateTreeView
            Get
                Return TriStateTreeView1
            End Get
        End Property

		'/// <summary>
		'/// Tecnology specific control: Label Destination
		'/// </summary>
		'/// <remarks></remarks>
        Public ReadOnly Property LabelDestination() As Label
            Get
                Return lblDestination
            End Get
        End Property

		'/// <summary>
		'/// Tecnology specific control: Label centerleft (Default installation path)
		'/// </summary>
		'/// <remarks></remarks>
        Public ReadOnly Property LabelDestinationPath() As Label
            Get
                Return lblDestinationPath
            End Get
        End Property

		'/// <summary>
		'/// Tecnology specific control: Label Required
		'/// </summary>
		'/// <remarks></remarks>
        Public ReadOnly Property LabelRequired() As Label
            Get
                Return lblRequired
            End Get
        End Property

		'/// <summary>
		'/// Tecnology specific control: Description (HelpText from the choosen Directory)
		'/// </summary>
		'/// <remarks></remarks>
        Public ReadOnly Property TextBoxDescription() As TextBox
            Get
                Return txtDescription
            End Get
        End Property


		'/// <summary>
		'/// Tecnology specific control: Label Required Byte Value
		'/// </summary>
		'/// <remarks></remarks>
        Public ReadOnly Property LabelRequiredCount() As Label
            Get
                Return lblRequiredCount
            End Get
        End Property

		'/// <summary>
		'/// Tecnology specific control: Button ReadMe
		'/// </summary>
		'/// <remarks></remarks>
        Public ReadOnly Property ButtonReadMe() As Control
            Get
                Return btnReadMe
            End Get
        End Property

		'/// <summary>
		'/// Tecnology specific control: Button Browse
		'/// </summary>
		'/// <remarks></remarks>
        Public ReadOnly Property ButtonBrowseDir() As Control
            Get
                Return btnBrowseDir
            End Get
        End Property

        '/// <summary>
        '/// Tecnology specific Methode: Handle DirectoryChange
        '/// </summary>
        '/// <param name="strNewDestinationPath"></param>
        '/// <returns></returns>
        '/// <remarks></remarks>
        Public Function ButtonBrowseDirClickAfter(ByRef strNewDestinationPath As String) As Boolean
            ' The path is passed by reference, so the business layer may change the caller's
            ' variable.
            Return _bl.ButtonBrowseDirClickAfter(strNewDestinationPath)
        End Function

		'/// <summary>
		'/// Tecnology specific methode: Set the focus to the treebiewList
		'/// </summary>
		Public Sub SetFocusTreeListView()
            TriStateTreeView1.Focus()
        End Sub

        Public Event EnableButtonContinue(ByVal sender As Object, ByVal e As EnableButtonContinueEventArgs)

        Public Event CallBrowseDir(ByVal sender As Object, ByVal e As CallBrowseDirEventArgs)

		'/// <summary>
		'/// Tecnology specific button: Handle ReadMe click
		'/// </summary>
		'/// <remarks></remarks>
        Private Sub btnReadMe_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnReadMe.Click
            _bl.ReadmeBtnClick()
        End Sub

        '/// <summary>
        '/// Tecnology specific button: Handle Browse click
        '/// </summary>
        '/// <remarks></remarks>
        Private Sub btnBrowseDir_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnBrowseDir.Click

            Dim strDestinationPath As String = String.Empty
            Dim browseInstructionLabel As ResourceId
            Dim selectBehaviour As BlBrowseDir.BrowseDirBehaviour
            ' The event below carries whatever values these three variables hold after this call.
            _bl.ButtonBrowseDirClick(strDestinationPath, browseInstructionLabel, selectBehaviour)

            ' This control opens no dialog itself. If no handler is attached to CallBrowseDir,
            ' clicking Browse does nothing.
            RaiseEvent CallBrowseDir(Me, New DcProducts.CallBrowseDirEventArgs(strDestinationPath, browseInstructionLabel, selectBehaviour))
        End Sub

#End Region

#Region "windows handler"
		Private Sub UserControl_Initialize()
            _bl = New BlProducts

            ' The order of StateImageList keys set in the designer (none, unchecked, checked,
            ' unchecked disabled, indeterminate) is what the tree receives here.
            Me.TriStateTreeView1.SetStateImageList(Me.StateImageList)
        End Sub

        ''' <summary>
        ''' _bl.Initialize must run first so that EnableButtonContinue below reflects the loaded
        ''' products.
        ''' </summary>
        Public Function Initialize(ByRef mainTemplateData As MainTemplateData) As Boolean
            _bl.Initialize(Me, mainTemplateData)

            txtDescription.ReadOnly = True
            ' Gives the host the starting state of Continue. Without it the button keeps whatever
            ' state the previous page left.
            RaiseEvent EnableButtonContinue(Me, New EnableButtonContinueEventArgs(_bl.EnableButtonContinue))
            Return True
        End Function

        ''' <summary>
        ''' For callers that change the selection outside the tree and need Continue re-evaluated.
        ''' </summary>
        Public Sub CallEnableButtonContinue()
            RaiseEvent EnableButtonContinue(Me, New EnableButtonContinueEventArgs(_bl.EnableButtonContinue))
        End Sub

#End Region

#Region "Class TriState Treeview"
        Private Sub TriStateTreeView1_NodeChangeStatus(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNode, ByVal treeNodeCheckBoxState As CheckBoxState) Handles TriStateTreeView1.NodeChangeStatus
            ' Every check-state change is passed on and followed by a new Continue state, so the
            ' button never lags the selection.
            _bl.TriStateTreeViewChangeStatus(e, treeNodeCheckBoxState)
            RaiseEvent EnableButtonContinue(Me, New EnableButtonContinueEventArgs(_bl.EnableButtonContinue))

        End Sub

        Private Sub TriStateTreeView1_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TriStateTreeView1.NodeMouseClick
            SelectTreeNode(e.Node)
        End Sub

        ''' <summary>
        ''' Only Up and Down refresh the description. By KeyUp the tree has already moved
        ''' SelectedNode, which may be Nothing if nothing is selected.
        ''' </summary>
        Private Sub TriStateTreeView1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TriStateTreeView1.KeyUp
            Select Case e.KeyCode
                Case System.Windows.Forms.Keys.Up
                    SelectTreeNode(TriStateTreeView1.SelectedNode)

                Case System.Windows.Forms.Keys.Down
                    SelectTreeNode(TriStateTreeView1.SelectedNode)
            End Select
        End Sub

        Private Sub SelectTreeNode(ByVal node As System.Windows.Forms.TreeNode)
            ' The node is selected before the business layer is told, so both agree on the current
            ' node. Continue is then recomputed from the result.
            TriStateTreeView1.SelectedNode = node
            _bl.TriStateTreeViewChangeNode(node)
            RaiseEvent EnableButtonContinue(Me, New EnableButtonContinueEventArgs(_bl.EnableButtonContinue))
        End Sub
#End Region

        <System.Runtime.InteropServices.ProgId("EnableButtonContinueEventArgs_NET.EnableButtonContinueEventArgs")> Public NotInheritable Class EnableButtonContinueEventArgs
            Inherits EventArgs

            ''' <summary>
            ''' The flag is copied into the field. This control never reads isEnabled back, so a
            ''' handler changing it affects only other handlers.
            ''' </summary>
            Public Sub New(ByRef value As Boolean)
                Me.isEnabled = value
            End Sub

            Public isEnabled As Boolean

        End Class

        <System.Runtime.InteropServices.ProgId("CallBrowseDirEventArgs_NET.CallBrowseDirEventArgs")> Public NotInheritable Class CallBrowseDirEventArgs
            Inherits EventArgs

            Public Sub New(ByVal strDestinationPath As String, ByVal browseInstructionLabel As ResourceId, ByVal selectBehaviour As BlBrowseDir.BrowseDirBehaviour)
                Me.DestinationPath = strDestinationPath
                Me.BrowseInstructionLabel = browseInstructionLabel
                Me.SelectBehaviour = selectBehaviour
            End Sub

            Public DestinationPath As String
            Public BrowseInstructionLabel As ResourceId
            Public SelectBehaviour As BlBrowseDir.BrowseDirBehaviour
        End Class

    End Class

End Namespace
