' Accessibility object for the whole TriStateTreeView that presents every node, at any depth, as a
' direct child in depth-first order. Child indexes map into a list rebuilt from the tree on each
' access, and hit tests translate screen points to the node under them.
Imports System
Imports System.Collections.Generic
Imports System.Windows.Forms

Namespace UI.Controls
Public Class TriStateTreeViewAccessibleObject
    Inherits Control.ControlAccessibleObject

    Private TriStateTreeView As TriStateTreeView

    Public Sub New(ByVal ownerControl As TriStateTreeView)
        MyBase.New(ownerControl)
        Me.TriStateTreeView = ownerControl
    End Sub

    Public Overrides Property Name() As String
        Get
            Return Me.TriStateTreeView.AccessibleName
        End Get
        Set(ByVal value As String)
            Me.TriStateTreeView.AccessibleName = value
        End Set
    End Property

    Public Overrides ReadOnly Property Role() As AccessibleRole
        Get
            Return AccessibleRole.Outline
        End Get
    End Property

    Public ReadOnly Property AllNodes() As List(Of TreeNode)
        Get
            Dim nodeList As New List(Of TreeNode)
            ' Pre-order walk: each node is added before its subtree, e.g. root A with children A1
            ' and A2 followed by root B gives A, A1, A2, B at indexes 0 to 3.
            AddNodesToListRecursive(nodeList, Me.TriStateTreeView.Nodes)
            Return nodeList
        End Get
    End Property

    Private Sub AddNodesToListRecursive(ByVal list As List(Of TreeNode), ByVal nodes As TreeNodeCollection)
        If list Is Nothing Then
            list = New List(Of TreeNode)()
        End If

        For Each t As TreeNode In nodes
            list.Add(t)

            If t.Nodes.Count > 0 Then
                AddNodesToListRecursive(list, t.Nodes)
            End If
        Next
    End Sub

    Public Overrides Function GetChild(ByVal index As Integer) As AccessibleObject
        Dim nodeList As List(Of TreeNode) = Me.AllNodes
        ' Out-of-range indexes, negative ones included, return Nothing.
        If index >= 0 AndAlso index < nodeList.Count Then
            Dim treeNodeAccObj As New TriStateTreeNodeAccessibleObject(nodeList(index), Me, Me.TriStateTreeView)
            If treeNodeAccObj IsNot Nothing Then
                Return treeNodeAccObj
            End If
        End If

        Return Nothing
    End Function

    Public Overrides Function GetChildCount() As Integer
        ' Counting with subtrees included matches the length of AllNodes, so GetChild accepts
        ' indexes from 0 to this count minus one.
        Return Me.TriStateTreeView.GetNodeCount(True)
    End Function

    Public Overrides Function HitTest(ByVal x As Integer, ByVal y As Integer) As AccessibleObject
        ' x and y are screen coordinates; a point inside the client area but not on a node returns
        ' the tree itself, and a point outside it returns Nothing.
        Dim node As TreeNode = Me.TriStateTreeView.GetNodeAt(Me.TriStateTreeView.PointToClient(New System.Drawing.Point(x, y)))

        If node IsNot Nothing Then
            Return New TriStateTreeNodeAccessibleObject(node, Me, Me.TriStateTreeView)
        Else
            If Me.TriStateTreeView.RectangleToScreen(Me.TriStateTreeView.ClientRectangle).Contains(x, y) Then
                Return Me
            Else
                Return Nothing
            End If
        End If
    End Function
End Class
End Namespace
