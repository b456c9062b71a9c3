' Stand-in for the Visual Basic PowerPacks shapes (ShapeContainer, Shape, OvalShape), which
' can't be had here: only the members Form10 uses. The container paints each visible oval
' in its FillColor, so the pass/fail LEDs show.
Namespace Global.Microsoft.VisualBasic.PowerPacks

    Public Enum FillStyle
        Transparent = 0
        Solid = 1
    End Enum

    Public MustInherit Class Shape
        Private _fillColor As Color = Color.Black
        Private _backColor As Color = SystemColors.Control
        Private _visible As Boolean = True
        Friend Parent As ShapeContainer

        Public Property Name As String
        Public Property Location As Point
        Public Property Size As Size
        Public Property FillStyle As FillStyle = FillStyle.Transparent

        Public Property FillColor As Color
            Get
                Return _fillColor
            End Get
            Set(value As Color)
                _fillColor = value
                Redraw()
            End Set
        End Property

        Public Property BackColor As Color
            Get
                Return _backColor
            End Get
            Set(value As Color)
                _backColor = value
                Redraw()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                Redraw()
            End Set
        End Property

        Private Sub Redraw()
            If Parent IsNot Nothing Then Parent.Invalidate()
        End Sub

        Friend MustOverride Sub Draw(g As Graphics)
    End Class

    Public Class OvalShape
        Inherits Shape

        Friend Overrides Sub Draw(g As Graphics)
            Dim bounds As New Rectangle(Location, Size)
            Using brush As New SolidBrush(If(FillStyle = FillStyle.Solid, FillColor, BackColor))
                g.FillEllipse(brush, bounds)
            End Using
            g.DrawEllipse(Pens.Black, bounds)
        End Sub
    End Class

    Public Class ShapeCollection
        Inherits List(Of Shape)
        Private ReadOnly owner As ShapeContainer

        Friend Sub New(owner As ShapeContainer)
            Me.owner = owner
        End Sub

        Public Overloads Sub AddRange(shapes As Shape())
            For Each s As Shape In shapes
                s.Parent = owner
            Next
            MyBase.AddRange(shapes)
            owner.Invalidate()
        End Sub
    End Class

    ''' <summary>
    ''' A transparent control laid over its parent that paints the shapes it holds.
    ''' </summary>
    Public Class ShapeContainer
        Inherits UserControl

        Public ReadOnly Property Shapes As ShapeCollection

        Public Sub New()
            Shapes = New ShapeCollection(Me)
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer, True)
            BackColor = Color.Transparent
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            ' Shapes keep the pixel places they have on a 96-dpi Windows screen, where the form's font
            ' measures 6 by 13; scaled by the form's font here, they stay beside the scaled controls.
            Dim form = TryCast(Parent, ContainerControl)
            If form IsNot Nothing Then e.Graphics.ScaleTransform(form.CurrentAutoScaleDimensions.Width / 6, form.CurrentAutoScaleDimensions.Height / 13)
            For Each s As Shape In Shapes
                If s.Visible Then s.Draw(e.Graphics)
            Next
        End Sub
    End Class

End Namespace
