' Exposes one node of a TriStateTreeView to accessibility clients, deriving role, state and
' default action from the check box state the tree reports for that node. A node whose state is
' None is treated as a plain outline entry that expands and collapses. Any other state is
' presented as a check button whose Checked and Unchecked states can be toggled. Instances are
' created on demand by the tree's accessible object and by Navigate, each wrapping the node, that
' accessible object as parent, and the tree itself.
Imports System
Imports System.Windows.Forms
Imports System.Drawing

Namespace UI.Controls
Public Class TriStateTreeNodeAccessibleObject
    Inherits AccessibleObject

    Private node As TreeNode
    Private owner As TriStateTreeViewAccessibleObject
    Private treeViewRoot As TriStateTreeView

    Public Sub New(ByVal node As TreeNode, ByVal owner As TriStateTreeViewAccessibleObject, ByVal treeView As TriStateTreeView)
        Me.node = node
        Me.owner = owner
        Me.treeViewRoot = treeView
    End Sub

    Public Overrides ReadOnly Property Bounds() As Rectangle
        Get
            ' Node bounds are in the tree's client coordinates, so they are shifted to screen
            ' coordinates; e.g. a node at (10, 20) in a tree whose client area starts at screen
            ' (100, 200) yields a rectangle at (110, 220) of the node's size.
            Dim screenLocation = node.TreeView.PointToScreen(New Point(node.Bounds.Left, node.Bounds.Top))
            Dim bonds = New Rectangle(screenLocation, node.Bounds.Size)
            Return bonds
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultAction() As String
        Get
            Dim currentState As CheckBoxState = treeViewRoot.GetTreeNodeState(node)

            ' Should stay in step with DoDefaultAction. GrayChecked, GrayUnchecked and
            ' Indeterminate fall through to "Select", since DoDefaultAction only selects those
            ' nodes.
            If currentState = CheckBoxState.None AndAlso node.IsExpanded Then
                Return "Collapse"
            ElseIf currentState = CheckBoxState.None AndAlso Not node.IsExpanded Then
                Return "Expand"
            ElseIf currentState = CheckBoxState.Checked Then
                Return "Uncheck"
            ElseIf currentState = CheckBoxState.Unchecked Then
                Return "Check"
            Else
                Return "Select"
            End If
        End Get
    End Property

    Public Overrides Property Name() As String
        Get
            Return node.Name
        End Get
        Set(ByVal value As String)

            node.Name = value
        End Set
    End Property

    Public Overrides Property Value() As String
        Get
            ' Reports the depth of the node, e.g. a root node gives "0" and its child "1"; the
            ' setter leaves the node unchanged.
            Return node.Level.ToString()
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Public Overrides ReadOnly Property Parent() As AccessibleObject
        Get
            ' Every node reports the tree's accessible object as its parent whatever its level,
            ' matching the flat child list that object exposes.
            Return owner
        End Get
    End Property

    Public Overrides ReadOnly Property Role() As AccessibleRole
        Get
            Dim currentState As CheckBoxState = treeViewRoot.GetTreeNodeState(node)
            ' None marks a node without a check box, reported as an outline item; every other
            ' state, gray ones included, is a check button.
            If currentState = CheckBoxState.None Then
                Return AccessibleRole.Outline
            Else
                Return AccessibleRole.CheckButton
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return node.Text
        End Get
    End Property

    Public Overrides ReadOnly Property State() As AccessibleStates
        Get
            Dim currentState As CheckBoxState = treeViewRoot.GetTreeNodeState(node)

            ' Every node is Selectable. Visibility, selection and focus flags are added first,
            ' then flags for the check box state. For example, a visible, selected GrayChecked
            ' node in a focused tree gives Selectable, Selected, Focused, ReadOnly and Checked.
            Dim accState As AccessibleStates = AccessibleStates.Selectable

            accState = accState Or GetVisibityStateOfNode()
            If currentState = CheckBoxState.None Then
                ' Only nodes without a check box report Expanded or Collapsed.
                accState = accState Or GetExpandedOrCollapasedState()
            ElseIf currentState = CheckBoxState.GrayChecked Then
                accState = accState Or AccessibleStates.ReadOnly Or AccessibleStates.Checked
            ElseIf currentState = CheckBoxState.Checked Then
                accState = accState Or AccessibleStates.Checked
            ElseIf currentState = CheckBoxState.GrayUnchecked Then
                accState = accState Or AccessibleStates.ReadOnly
            ElseIf currentState = CheckBoxState.Indeterminate Then
                accState = accState Or AccessibleStates.Mixed
            End If

            Return accState
        End Get
    End Property

    Private Function GetExpandedOrCollapasedState() As AccessibleStates
        Dim returnState As AccessibleStates
        If node.IsExpanded Then
            returnState = returnState Or AccessibleStates.Expanded
        Else
            returnState = returnState Or AccessibleStates.Collapsed
        End If
        Return returnState
    End Function

    Private Function GetVisibityStateOfNode() As AccessibleStates
        Dim returnState As AccessibleStates
        ' Selected requires the node to be visible, and Focused also requires the tree to have
        ' focus; a hidden node gets only Invisible.
        If node.IsVisible Then
            If node.IsSelected Then
                returnState = returnState Or AccessibleStates.Selected
                If node.TreeView.Focused Then
                    returnState = returnState Or AccessibleStates.Focused
                End If
            End If
        Else
            returnState = returnState Or AccessibleStates.Invisible
        End If
        Return returnState
    End Function

    Public Overrides Sub DoDefaultAction()
        ' The node is selected before anything else, so gray and indeterminate states, which have
        ' no branch below, still end up selected.
        treeViewRoot.SelectedNode = node

        'Try to access to the system state on this node, since already have
        'all the information we need
        Dim currentState As CheckBoxState = treeViewRoot.GetTreeNodeState(node)

        If currentState = CheckBoxState.None Then
            If node.IsExpanded Then
                node.Collapse()
            Else
                node.Expand()
            End If
        ElseIf currentState = CheckBoxState.Checked Then
            ' Toggling goes through SetTreeNodeStateAndRaiseEvent so the tree raises its state
            ' change event as well as updating the node.
            treeViewRoot.SetTreeNodeStateAndRaiseEvent(node, CheckBoxState.Unchecked)
        ElseIf currentState = CheckBoxState.Unchecked Then
            treeViewRoot.SetTreeNodeStateAndRaiseEvent(node, CheckBoxState.Checked)
        End If
    End Sub

    Public Overrides Sub [Select](ByVal flags As AccessibleSelection)
        MyBase.Select(flags)
    End Sub

    Public Overrides Function GetChild(ByVal index As Integer) As AccessibleObject
        ' The node has no accessible children of its own; the hierarchy is reached through the
        ' tree's flattened child list or through Navigate.
        Return Nothing
    End Function

    Public Overrides Function GetChildCount() As Integer
        Return 0
    End Function

    Public Overrides Function HitTest(ByVal x As Integer, ByVal y As Integer) As AccessibleObject
        ' Any point that reaches this node counts as hitting the node itself.
        Return Me
    End Function

    Public Overrides Function Navigate(ByVal navdir As AccessibleNavigation) As AccessibleObject
        ' Each move builds a fresh wrapper sharing this owner and tree. Right and FirstChild both
        ' lead to the first child, Left to the parent, and Up and Down to siblings. Any other
        ' direction, or a missing target, returns Nothing.
        Dim returnAccObj As TriStateTreeNodeAccessibleObject = Nothing

        Select Case navdir
            Case AccessibleNavigation.Down
                If node.NextNode IsNot Nothing Then
                    returnAccObj = New TriStateTreeNodeAccessibleObject(node.NextNode, owner, treeViewRoot)
                End If
            Case AccessibleNavigation.FirstChild
                If node.Nodes IsNot Nothing AndAlso node.Nodes.Count > 0 Then
                    returnAccObj = New TriStateTreeNodeAccessibleObject(node.Nodes(0), owner, treeViewRoot)
                End If
            Case AccessibleNavigation.Up
                If node.PrevNode IsNot Nothing Then
                    returnAccObj = New TriStateTreeNodeAccessibleObject(node.PrevNode, owner, treeViewRoot)
                End If
            Case AccessibleNavigation.Left
                If node.Parent IsNot Nothing Then
                    returnAccObj = New TriStateTreeNodeAccessibleObject(node.Parent, owner, treeViewRoot)
                End If
            Case AccessibleNavigation.Right
                If node.Nodes IsNot Nothing AndAlso node.Nodes.Count > 0 Then
                    returnAccObj = New TriStateTreeNodeAccessibleObject(node.Nodes(0), owner, treeViewRoot)
                End If
        End Select

        Return returnAccObj
    End Function
End Class
End Namespace
