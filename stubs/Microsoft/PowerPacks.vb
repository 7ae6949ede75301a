' Stands in for Microsoft's Microsoft.VisualBasic.PowerPacks assembly: ShapeContainer, Shape and
' LineShape, which draw lines on a form (src/uscTermAssistant.designer.vb).
Imports System.Drawing
Imports System.Windows.Forms

Namespace Microsoft.VisualBasic.PowerPacks

    ''' <summary>
    ''' A transparent control that fills its parent and draws its shapes.
    ''' </summary>
    Public Class ShapeContainer
        Inherits UserControl

        Private _lastSize As Size

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.Transparent
            Dock = DockStyle.Fill
        End Sub

        Public ReadOnly Property Shapes As New List(Of Shape)

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            For Each item In Shapes
                item.Draw(e.Graphics)
            Next
        End Sub

        ''' <summary>
        ''' Moves the shapes by their Anchor when the container's size changes.
        ''' </summary>
        Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
            If Not _lastSize.IsEmpty Then
                For Each item In Shapes
                    item.ContainerResized(Width - _lastSize.Width, Height - _lastSize.Height)
                Next
            End If
            _lastSize = Size
            MyBase.OnSizeChanged(e)
        End Sub

    End Class

    Public MustInherit Class Shape

        Public Property Name As String

        Public Property Anchor As AnchorStyles = AnchorStyles.Top Or AnchorStyles.Left

        Friend MustOverride Sub Draw(ByVal graphics As Graphics)

        ''' <summary>
        ''' Follows a container size change of dx, dy as Anchor asks: anchored on both sides the
        ''' far edge moves, on the far side only the whole shape moves, on neither side it moves
        ''' by half.
        ''' </summary>
        Friend MustOverride Sub ContainerResized(ByVal dx As Integer, ByVal dy As Integer)

        ''' <summary>
        ''' New positions of the near and far coordinate for one axis.
        ''' </summary>
        Protected Sub MoveEdges(ByRef nearEdge As Integer, ByRef farEdge As Integer, ByVal delta As Integer, ByVal anchorNear As Boolean, ByVal anchorFar As Boolean)
            If anchorNear AndAlso anchorFar Then
                farEdge += delta
            ElseIf anchorFar Then
                nearEdge += delta
                farEdge += delta
            ElseIf Not anchorNear Then
                nearEdge += delta \ 2
                farEdge += delta \ 2
            End If
        End Sub

    End Class

    Public Class LineShape
        Inherits Shape

        Public Property X1 As Integer
        Public Property X2 As Integer
        Public Property Y1 As Integer
        Public Property Y2 As Integer

        Friend Overrides Sub Draw(ByVal graphics As Graphics)
            Using pen As New Pen(SystemColors.WindowText)
                graphics.DrawLine(pen, X1, Y1, X2, Y2)
            End Using
        End Sub

        Friend Overrides Sub ContainerResized(ByVal dx As Integer, ByVal dy As Integer)
            Dim left = Math.Min(X1, X2), right = Math.Max(X1, X2)
            Dim top = Math.Min(Y1, Y2), bottom = Math.Max(Y1, Y2)
            Dim newLeft = left, newRight = right, newTop = top, newBottom = bottom
            MoveEdges(newLeft, newRight, dx, (Anchor And AnchorStyles.Left) <> 0, (Anchor And AnchorStyles.Right) <> 0)
            MoveEdges(newTop, newBottom, dy, (Anchor And AnchorStyles.Top) <> 0, (Anchor And AnchorStyles.Bottom) <> 0)
            X1 = If(X1 = left, newLeft, newRight)
            X2 = If(X2 = left, newLeft, newRight)
            Y1 = If(Y1 = top, newTop, newBottom)
            Y2 = If(Y2 = top, newTop, newBottom)
        End Sub

    End Class

End Namespace
