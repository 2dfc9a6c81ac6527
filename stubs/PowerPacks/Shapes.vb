' Stand-in for the Visual Basic Power Packs line shapes (Microsoft.VisualBasic.PowerPacks):
' ShapeContainer, the control that holds and draws shapes, Shape and LineShape.
Namespace Microsoft.VisualBasic.PowerPacks

#Region "ShapeContainer"

    ''' <summary>
    ''' A control that draws the shapes it holds. It keeps itself behind the other controls of its
    ''' parent, so they stay visible and take the clicks wherever they lie over it.
    ''' </summary>
    Public Class ShapeContainer
        Inherits Control

        Private ReadOnly _shapes As ShapeCollection
        Private _parentControl As Control

        ''' <summary>
        ''' Creates an empty container.
        ''' </summary>
        Public Sub New()
            _shapes = New ShapeCollection(Me)
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
        End Sub

        ''' <summary>
        ''' The shapes drawn by this container.
        ''' </summary>
        Public ReadOnly Property Shapes() As ShapeCollection
            Get
                Return _shapes
            End Get
        End Property

        ''' <summary>
        ''' Draws every shape.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            For Each item As Shape In _shapes.Items
                item.Draw(e.Graphics)
            Next
        End Sub

        ''' <summary>
        ''' Goes behind the parent's other controls, now and whenever the parent gets another one.
        ''' </summary>
        Protected Overrides Sub OnParentChanged(ByVal e As EventArgs)
            MyBase.OnParentChanged(e)
            If _parentControl IsNot Nothing Then
                RemoveHandler _parentControl.ControlAdded, AddressOf ParentControlAdded
            End If
            _parentControl = Parent
            If _parentControl IsNot Nothing Then
                AddHandler _parentControl.ControlAdded, AddressOf ParentControlAdded
                SendToBack()
            End If
        End Sub

        Private Sub ParentControlAdded(ByVal sender As Object, ByVal e As ControlEventArgs)
            SendToBack()
        End Sub

    End Class

    ''' <summary>
    ''' The shapes of a ShapeContainer.
    ''' </summary>
    Public Class ShapeCollection

        Private ReadOnly _owner As ShapeContainer
        Private ReadOnly _items As New List(Of Shape)

        Friend Sub New(ByVal owner As ShapeContainer)
            _owner = owner
        End Sub

        ''' <summary>
        ''' The shapes, in drawing order.
        ''' </summary>
        Friend ReadOnly Property Items() As List(Of Shape)
            Get
                Return _items
            End Get
        End Property

        ''' <summary>
        ''' Adds shapes to the container.
        ''' </summary>
        Public Sub AddRange(ByVal shapes As Shape())
            For Each item As Shape In shapes
                item.Container = _owner
                _items.Add(item)
            Next
            _owner.Invalidate()
        End Sub

    End Class

#End Region

#Region "Shapes"

    ''' <summary>
    ''' A shape drawn by a ShapeContainer.
    ''' </summary>
    Public MustInherit Class Shape

        Private _borderColor As Color = SystemColors.WindowText

        ''' <summary>
        ''' The container that draws this shape, once added.
        ''' </summary>
        Friend Property Container As ShapeContainer

        ''' <summary>
        ''' The name of the shape.
        ''' </summary>
        Public Property Name As String = String.Empty

        ''' <summary>
        ''' The color the shape is drawn with.
        ''' </summary>
        Public Property BorderColor() As Color
            Get
                Return _borderColor
            End Get
            Set(ByVal value As Color)
                _borderColor = value
                Changed()
            End Set
        End Property

        ''' <summary>
        ''' Draws the shape.
        ''' </summary>
        Friend MustOverride Sub Draw(ByVal graphics As Graphics)

        ''' <summary>
        ''' Lets the container redraw after a change.
        ''' </summary>
        Protected Sub Changed()
            If Container IsNot Nothing Then
                Container.Invalidate()
            End If
        End Sub

    End Class

    ''' <summary>
    ''' A straight line from (X1, Y1) to (X2, Y2), in the container's coordinates.
    ''' </summary>
    Public Class LineShape
        Inherits Shape

        Private _x1 As Integer
        Private _x2 As Integer
        Private _y1 As Integer
        Private _y2 As Integer

        Public Property X1() As Integer
            Get
                Return _x1
            End Get
            Set(ByVal value As Integer)
                _x1 = value
                Changed()
            End Set
        End Property

        Public Property X2() As Integer
            Get
                Return _x2
            End Get
            Set(ByVal value As Integer)
                _x2 = value
                Changed()
            End Set
        End Property

        Public Property Y1() As Integer
            Get
                Return _y1
            End Get
            Set(ByVal value As Integer)
                _y1 = value
                Changed()
            End Set
        End Property

        Public Property Y2() As Integer
            Get
                Return _y2
            End Get
            Set(ByVal value As Integer)
                _y2 = value
                Changed()
            End Set
        End Property

        Friend Overrides Sub Draw(ByVal graphics As Graphics)
            Using linePen As New Pen(BorderColor)
                graphics.DrawLine(linePen, _x1, _y1, _x2, _y2)
            End Using
        End Sub


    End Class

#End Region

End Namespace
