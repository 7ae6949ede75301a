Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace UI.Controls
''' <summary>
''' TreeView whose checkboxes are drawn from the state image list, so each node can show six states
''' instead of two; toggling moves whole subtrees and updates ancestors.
''' </summary>
Public Class TriStateTreeView
    Inherits TreeView

#Region "Events"
    'Custom event that notifies when a node checkbox status has been
    'changed by an user action (click, mouse).
    'The new node state can be one of the following: None, Checked, Unchecked,
    'GrayUnchecked, GrayChecked or Indeterminate.
    Public Event NodeChangeStatus(ByVal sender As Object, _
              ByVal e As System.Windows.Forms.TreeNode, _
              ByVal treeNodeCheckBoxState As CheckBoxState)

    'Custom event that notifies when a node checkbox status has been
    'changed by an user action (click, mouse).
    Public Event NodeChange(ByVal sender As Object, _
              ByVal e As System.Windows.Forms.TreeNode)
#End Region

#Region "API Calls, structures and constants"
    'API structure
    'Represents an item in a tree-view control
    Private Structure Tvitem
        ''' <summary>
        ''' Fields are marshalled in this order as the native tree item layout, so they must not be
        ''' reordered or resized.
        ''' </summary>
        Public mask As Integer
        Public hItem As IntPtr
        Public state As Integer
        Public stateMask As Integer
        Public pszText As Integer
        Public cchTextMax As Int32
        Public iImage As Integer
        Public iSelectedImage As Integer
        Public cChildren As Integer
        Public lParam As Integer
    End Structure

    'API Structure that represents the x and y coordinates of a point
    Private Structure POINTAPI
        Public x As Integer
        Public y As Integer
    End Structure

    'API Structure
    'Contains information about a tree-view hit test.
    Private Structure TVHITTESTINFO
        Public pt As POINTAPI
        Public flags As Integer
        Public hItem As IntPtr
    End Structure

    'Sends a message to the tree-view control
    Private Declare Function SendMessage Lib "user32" _
            Alias "SendMessageA" (ByVal hwnd As IntPtr, _
                        ByVal wMsg As Integer, _
                        ByVal wParam As Integer, _
                        ByVal lParam As IntPtr) As Integer

    ''' <summary>
    ''' ByRef overloads let the control write the structure back, which is how GET and HITTEST
    ''' results reach the caller.
    ''' </summary>
    Private Declare Function SendMessage Lib "user32" _
            Alias "SendMessageA" (ByVal hwnd As IntPtr, _
                        ByVal wMsg As Integer, _
                        ByVal wParam As Integer, _
                        ByRef lParam As Tvitem) As Integer

    Private Declare Function SendMessage Lib "user32" _
            Alias "SendMessageA" (ByVal hwnd As IntPtr, _
                        ByVal wMsg As Integer, _
                        ByVal wParam As Integer, _
                        ByRef lParam As TVHITTESTINFO) As Integer

    'Messages
    Private Const TvFirst As Integer = &H1100
    Private Const TvmSetimagelist = TvFirst + 9
    Private Const TvmGetitem As Integer = TvFirst + 12
    Private Const TvmSetitem As Integer = TvFirst + 13
    Private Const TvmHittest As Integer = TvFirst + 17

    'Masks
    Private Const TvsilState As Integer = 2
    ''' <summary>
    ''' TvifState makes state and stateMask meaningful, TvifHandle makes hItem name the target item;
    ''' both are needed for get and set.
    ''' </summary>
    Private Const TvifState As Integer = 8
    Private Const TvifHandle As Integer = &H10
    ''' <summary>
    ''' The state image index lives in bits 12 to 15 of the item state, so only those bits are read
    ''' or written.
    ''' </summary>
    Public Const TvisStateimagemask As Integer = &HF000

    'ht messages
    Public Const TvhtOnitemstateicon As Integer = &H40
#End Region

#Region "Constructor"
    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "TreeView Imagelist options"
    'Public constants. These constants hold
    'the index of the image that represents
    'a given node status When the user clicks
    'the checkbox, in the TreeView control.
    Public Const ImageCheckboxNone As Integer = 0
    ''' <summary>
    ''' These indices are stored in the node state and select the image, so the state image list
    ''' must hold its images in this order.
    ''' </summary>
    Public Const ImageCheckboxUnchecked As Integer = 1
    Public Const ImageCheckboxChecked As Integer = 2
    Public Const ImageCheckboxGrayunchecked As Integer = 3
    Public Const ImageCheckboxGraychecked As Integer = 4
    Public Const ImageCheckboxIndeterminate As Integer = 5

    'This function triggers the StateImageList to use;  instead of the imagelist to display the images in the control
    Public Sub SetStateImageList(ByVal ctlStateImageList As ImageList)
        Try
            'Assign the imagelist to the control's state imagelist
            SendMessage(Me.Handle, TvmSetimagelist, TvsilState, ctlStateImageList.Handle)
            ' Off Windows (Mono) the tree view draws its own StateImageList by each node's
            ' StateImageIndex, not the item states.
            If Environment.OSVersion.Platform <> PlatformID.Win32NT Then StateImageList = ctlStateImageList
        Catch ex As Exception
            ' Failures are only logged; the control then keeps whatever state image list it had.
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub
#End Region

#Region "TriState General functions"

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '' Group of functions related to setting/getting nodes state and changing it properly
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Public Function GetTreeNodeState(ByVal treeNode As TreeNode) As CheckBoxState
        'Fills out a Tvitem structure with the information
        'of a given node. Finally, returns a Checkboxstate
        'associated to such node.
        Try
            Dim rTvitem As New Tvitem
            Dim ret As Integer
            Dim stateValue As Integer

            Dim nodeCheckBoxState As CheckBoxState = CheckBoxState.None

            'Fill out rTvitem structure
            rTvitem.mask = TvifState Or TvifHandle
            rTvitem.hItem = treeNode.Handle
            rTvitem.stateMask = TvisStateimagemask
            rTvitem.state = 0

            ' The ByRef structure is filled in by the control; a zero result means the item was
            ' not read and the state stays None.
            ret = SendMessage(Me.Handle, TvmGetitem, 0, rTvitem)

            If ret <> 0 Then
                stateValue = rTvitem.state
                ' Set stores index * 4096; for example Checked is 2 * 4096 = 8192, and 8192 \ 4095
                ' gives 2 back.
                Select Case stateValue \ 4095
                    Case 0
                        nodeCheckBoxState = CheckBoxState.None
                    Case 1
                        nodeCheckBoxState = CheckBoxState.Unchecked
                    Case 2
                        nodeCheckBoxState = CheckBoxState.Checked
                    Case 4
                        nodeCheckBoxState = CheckBoxState.GrayChecked
                    Case 3
                        nodeCheckBoxState = CheckBoxState.GrayUnchecked
                    Case 5
                        nodeCheckBoxState = CheckBoxState.Indeterminate
                End Select
            End If

            Return nodeCheckBoxState
        Catch ex As Exception
            ' After a logged exception the function ends without Return, so callers receive the
            ' enum's default value.
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Function

    Public Sub SetTreeNodeStateAndRaiseEvent(ByVal treeNode As TreeNode, ByVal checkBoxState As CheckBoxState)
        SetTreeNodeState(treeNode, checkBoxState)
        ' The event carries the requested state even when nothing was applied, and neither
        ' children nor parents are updated here.
        RaiseEvent NodeChangeStatus(Me, treeNode, checkBoxState)
    End Sub

    Public Sub SetTreeNodeState(ByVal treeNode As TreeNode, ByVal checkBoxState As CheckBoxState)
        'Assigns to one of the checkbox state images the given treenode.
        Try
            Dim rTvItem As Tvitem
            Dim ctlState As Integer


            ' A Nothing node is ignored without logging.
            If Not treeNode Is Nothing Then
                ' A value matching no case leaves ctlState at 0, which shows no state image.
                Select Case checkBoxState
                    Case CheckBoxState.None
                        ctlState = 0
                    Case CheckBoxState.Unchecked
                        ctlState = 1
                    Case CheckBoxState.Checked
                        ctlState = 2
                    Case CheckBoxState.GrayChecked
                        ctlState = 4
                    Case CheckBoxState.GrayUnchecked
                        ctlState = 3
                    Case CheckBoxState.Indeterminate
                        ctlState = 5
                End Select

                'Fill out rTVItem structure
                rTvItem.mask = TvifHandle Or TvifState
                rTvItem.hItem = treeNode.Handle
                rTvItem.stateMask = TvisStateimagemask
                ' Shifts the index into bits 12 to 15; for example Indeterminate 5 gives 5 * 4096
                ' = 20480 (&H5000).
                rTvItem.state = ctlState * 4096

                'Send Item to the TreeView control.
                SendMessage(Me.Handle, TvmSetitem, 0, rTvItem)
                If Environment.OSVersion.Platform <> PlatformID.Win32NT Then treeNode.StateImageIndex = ctlState
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing when adding fails, so callers must check the result.
    ''' </summary>
    Friend Function AddTreeNode(ByVal listTreeNode As TreeNodeCollection, _
                                ByVal treeNodeText As String, _
                                ByVal imageId As Integer, _
                                ByVal checkBoxState As CheckBoxState) As TreeNode
        Try
            'Add a node at the given node collection
            'Set the node image id, assign it checkstate and
            'returns a initialized node.
            Dim nodAdd As TreeNode
            nodAdd = New TreeNode(treeNodeText)
            nodAdd.ImageIndex = imageId
            ' Same image for selected and unselected, so selecting a node does not change its
            ' icon.
            nodAdd.SelectedImageIndex = imageId
            listTreeNode.Add(nodAdd)

            ' Must follow the Add: the state is set through the node's native handle, which exists
            ' only once the node is in a tree.
            SetTreeNodeState(nodAdd, checkBoxState)

            Return nodAdd
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return Nothing
        End Try
    End Function

#End Region

#Region "Override control events to manage checkbox states"

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Group of functions related to user generated events (mouse actions, key actions, etc)
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'This section overrides the Treeview class events.
    'Managing the control states as:
    '    (etNone," & _
    '    (etUnchecked," & _
    '    (etChecked," & _
    '    (etGrayUnchecked," & _
    '    (etGrayChecked," & _
    '    (etIndeterminate"
    'Triggers a checkbox click event if and only if one of the following
    'states is true:
    '   (etUnchecked," & _
    '   (etChecked," & _
    '   (etIndeterminate"

    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            ' The base handler runs first, so MouseUp subscribers see the state before the toggle.
            MyBase.OnMouseUp(e)

            'Get the node that has been hit. If and only if
            'a node has been hit, the node's current state is
            'assigned and the appropriate event is Raise.
            Dim nodoHit As TreeNode
            ' Only a click on the state icon counts; clicks on the label or indent return Nothing
            ' and change nothing.
            nodoHit = GetTreeNodeHitAtCheckBoxByClientPosition(e.X, e.Y)

            If Not nodoHit Is Nothing Then
                Dim nodeCheckBoxState As CheckBoxState
                nodeCheckBoxState = GetTreeNodeState(nodoHit)

                ' Gray states are locked against user toggling, and no event is raised for them.
                If Not (nodeCheckBoxState = CheckBoxState.GrayChecked _
                    OrElse nodeCheckBoxState = CheckBoxState.GrayUnchecked) Then
                    ToggleTreeNodeState(nodoHit)

                    ' Reports the state read back after the toggle; a None node is not changed by
                    ' the toggle but still raises the event.
                    RaiseEvent NodeChangeStatus(Me, nodoHit, GetTreeNodeState(nodoHit))
                End If
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    Protected Overrides Sub OnKeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            'If spacebar is hit, the node that has focus
            'changes its checkbox state.
            'After that, event is triggered in order to let
            'other object to be aware about the changes
            MyBase.OnKeyUp(e)

            If e.KeyCode = Keys.Space AndAlso Not SelectedNode Is Nothing Then
                Dim nodeCheckBoxState As CheckBoxState
                nodeCheckBoxState = GetTreeNodeState(SelectedNode)

                If Not (nodeCheckBoxState = CheckBoxState.GrayChecked OrElse _
                    nodeCheckBoxState = CheckBoxState.GrayUnchecked) Then
                    ' Space acts on the selected node, wherever the pointer is.
                    ToggleTreeNodeState(SelectedNode)

                    RaiseEvent NodeChangeStatus(Me, SelectedNode, _
                                                    GetTreeNodeState(SelectedNode))
                End If
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    Protected Overrides Sub OnBeforeExpand(ByVal e As System.Windows.Forms.TreeViewCancelEventArgs)
        Try
            'Cancels expand the current node or children if
            'the mouse is over the current node checkbox
            If GetTreeNodeHitAtCheckBoxByScreenPosition(Control.MousePosition.X, _
                            Control.MousePosition.Y) IsNot Nothing Then
                ' Any expand while the pointer rests on a state icon is cancelled, whatever
                ' started it, including the keyboard.
                e.Cancel = True
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    Protected Overrides Sub OnBeforeCollapse(ByVal e As System.Windows.Forms.TreeViewCancelEventArgs)
        Try
            'Cancels collapse the current node or children if
            'the mouse is over the current node checkbox
            If GetTreeNodeHitAtCheckBoxByScreenPosition(Control.MousePosition.X, Control.MousePosition.Y) IsNot Nothing Then
                e.Cancel = True
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub


    'The system accessibility client communicates with an AccessibleObject
    'so that's when you hook in custom accessibility. Fortunately, the base
    'class TreeView defines a property called AccessibilityObject that
    'encapsulates an AccessibleObject. All you need to do is derive your
    'custom tree view control class from TreeView and derive a new class from
    'AccessibleObject. Here is how you get to our TriStateTreeView:
    Protected Overrides Function CreateAccessibilityInstance() As AccessibleObject
        ' Accessibility clients receive this object instead of the default tree view one.
        Return New TriStateTreeViewAccessibleObject(Me)
    End Function
#End Region

#Region "TreeView checkbox states management functions"

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Group of functions related to appropriately managing the checkbox nodes, and children
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Private Sub SetTreeNodeAndChildrenStateRecursively(ByVal treeNode As TreeNode, ByVal checkBoxState As checkBoxState)
        Try
            'Set the treenode and its children with the given state.
            'This function recursively calls itself passing the current
            'node's child.
            If Not treeNode Is Nothing Then
                SetTreeNodeState(treeNode, checkBoxState)

                ' Every descendant gets the same state, including gray and None nodes.
                For Each ctlTnChild As TreeNode In treeNode.Nodes
                    SetTreeNodeAndChildrenStateRecursively(ctlTnChild, checkBoxState)
                Next
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    Private Sub SetParentTreeNodeStateRecursively(ByVal parentTreeNode As TreeNode)
        Try
            'Set the parent node to the proper status: etGrayUnchecked, etGrayChecked,
            'etNone or etIndeterminate according to its children status.
            'The treatment is applied recursively and it calls itself with the new
            'parent node if and only if the current parent node changes its state.
            Dim allChildrenChecked As Boolean = True
            Dim allChildrenUnchecked As Boolean = True
            ' A parent in state 0 is left alone and stops the walk, so nodes above it are not
            ' recalculated.
            If Not parentTreeNode Is Nothing AndAlso Not CInt(GetTreeNodeState(parentTreeNode)) = 0 Then
                For Each ctlTnChild As TreeNode In parentTreeNode.Nodes
                    ' Gray and None children clear neither flag, so they do not affect the result.
                    Select Case GetTreeNodeState(ctlTnChild)
                        Case CheckBoxState.Checked
                            allChildrenUnchecked = False
                        Case CheckBoxState.Indeterminate
                            allChildrenUnchecked = False
                            allChildrenChecked = False
                        Case CheckBoxState.Unchecked
                            allChildrenChecked = False
                    End Select

                    ' Once both flags are false the result is Indeterminate, so the remaining
                    ' children need not be read.
                    If Not allChildrenChecked AndAlso Not allChildrenUnchecked Then
                        Exit For
                    End If
                Next

                ' Checked is tested first, so a parent whose children are all gray or None becomes
                ' Checked.
                If allChildrenChecked Then 'Check state
                    SetTreeNodeState(parentTreeNode, CheckBoxState.Checked)
                ElseIf (allChildrenUnchecked) Then 'Unchecked state
                    SetTreeNodeState(parentTreeNode, CheckBoxState.Unchecked)
                Else 'Indeterminate state
                    SetTreeNodeState(parentTreeNode, CheckBoxState.Indeterminate)
                End If

                ' Each ancestor is recalculated only after the level below is set, since it reads
                ' its children's final states.
                If Not parentTreeNode.Parent Is Nothing Then
                    SetParentTreeNodeStateRecursively(parentTreeNode.Parent)
                End If
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    'This functions determines which action should perform the checkbox according to the
    'node's current state, also the checkbox state change are managed by this function.
    Private Sub ToggleTreeNodeState(ByVal treeNode As TreeNode)
        ' Unchecked becomes Checked; Checked and Indeterminate both become Unchecked; gray and
        ' None states are left unchanged.
        Try
            'Set the treenode proper state taking into account the current one.
            'By applying this function to a treenode collection pattern is
            'fix so it's easier for the user manage this control.
            Dim nodeCheckBoxState As CheckBoxState
            nodeCheckBoxState = GetTreeNodeState(treeNode)

            ' Redrawing is held until the whole subtree and ancestor chain are updated, so
            ' intermediate states are not painted.
            BeginUpdate()

            Select Case nodeCheckBoxState
                Case CheckBoxState.Unchecked
                    ' Children are set before parents are recalculated, because parent states are
                    ' derived from their children.
                    SetTreeNodeAndChildrenStateRecursively(treeNode, CheckBoxState.Checked)
                    ' Parent is Nothing for a root node, which the parent update treats as nothing
                    ' to do.
                    SetParentTreeNodeStateRecursively(treeNode.Parent)
                Case CheckBoxState.Checked, CheckBoxState.Indeterminate
                    SetTreeNodeAndChildrenStateRecursively(treeNode, CheckBoxState.Unchecked)
                    SetParentTreeNodeStateRecursively(treeNode.Parent)
            End Select

            EndUpdate()
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub
#End Region

#Region "TreeView Hittest"
    'Returns the node, given its screen position (xScreenPos,yScreenPos)
    'Otherwise returns nothing
    Private Function GetTreeNodeHitAtCheckBoxByScreenPosition(ByVal xScreenPos As Integer, _
                            ByVal yScreenPos As Integer) As TreeNode
        Try
            Dim pointClient As Point
            Dim treeNodeHit As TreeNode

            'Translate the node position to client coordinates
            pointClient = PointToClient(New Point(xScreenPos, yScreenPos))

            'At this point the node position is expressed according to the TreeView position
            treeNodeHit = GetTreeNodeHitAtCheckBoxByClientPosition(pointClient.X, pointClient.Y)

            Return treeNodeHit
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return Nothing
        End Try
    End Function

    'Returns the node, given its client position (xClientPos,yClientPos)
    'Otherwise returns nothing
    Private Function GetTreeNodeHitAtCheckBoxByClientPosition(ByVal xClientPos As Integer, _
                    ByVal yClientPos As Integer) As TreeNode
        Try
            Dim treeNodeHit As TreeNode = Nothing
            Dim treeNodeHandle As Integer
            Dim uHittestInfo As TVHITTESTINFO

            ' Off Windows (Mono) the tree view's own hit test knows where it drew the state image.
            If Environment.OSVersion.Platform <> PlatformID.Win32NT Then
                Dim hitInfo As TreeViewHitTestInfo = HitTest(xClientPos, yClientPos)
                If hitInfo.Location = TreeViewHitTestLocations.StateImage Then treeNodeHit = hitInfo.Node
                Return treeNodeHit
            End If

            'Fill out the uHittestInfo structure with the client position
            uHittestInfo.pt.x = xClientPos
            uHittestInfo.pt.y = yClientPos

            ' The result is the handle of the item under the point, or zero when no item is there.
            treeNodeHandle = SendMessage(Me.Handle, TvmHittest, 0, uHittestInfo)

            If treeNodeHandle <> 0 Then
                'A node has been hit, get the node's handle then.
                If (uHittestInfo.flags And TvhtOnitemstateicon) <> 0 Then
                    treeNodeHit = TreeNode.FromHandle(Me, New IntPtr(treeNodeHandle))
                End If

            End If

            Return treeNodeHit
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return Nothing
        End Try
    End Function
#End Region

End Class
End Namespace
