' Stands in for the MindFusion diagramming component's items: shape, container and control nodes and links, with their drawing.
Namespace Diagramming

    ''' <summary>What nodes and links share: outline, fill, shadow, text and z-order. Every change marks the diagram dirty.</summary>
    Public MustInherit Class DiagramItem

        Friend m_diagram As Diagram
        Private m_pen As New MindFusion.Drawing.Pen(New MindFusion.Drawing.SolidBrush(Color.Black), 0)
        Private m_brush As MindFusion.Drawing.Brush = New MindFusion.Drawing.SolidBrush(Color.FromArgb(220, 230, 250))
        Private m_shadowX, m_shadowY As Single
        Private m_shadowColor As Color = Color.FromArgb(128, Color.Gray)
        Private m_text As String = ""
        Private m_font As Font
        Private m_textColor As Color = Color.Black
        Private m_format As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
        Private m_visible As Boolean = True
        Private m_hyperLink As String = ""

        ''' <summary>Not saved with the diagram.</summary>
        Public Property Tag() As Object

        Protected Sub Touch()
            If m_diagram IsNot Nothing Then m_diagram.OnContentChanged()
        End Sub

        Friend Overridable Sub Attach(ByVal d As Diagram)
            m_diagram = d
        End Sub

        Public Property Pen() As MindFusion.Drawing.Pen
            Get
                Return m_pen
            End Get
            Set(ByVal value As MindFusion.Drawing.Pen)
                m_pen = value : Touch()
            End Set
        End Property

        Public Property Brush() As MindFusion.Drawing.Brush
            Get
                Return m_brush
            End Get
            Set(ByVal value As MindFusion.Drawing.Brush)
                m_brush = value : Touch()
            End Set
        End Property

        Public Property ShadowOffsetX() As Single
            Get
                Return m_shadowX
            End Get
            Set(ByVal value As Single)
                m_shadowX = value : Touch()
            End Set
        End Property

        Public Property ShadowOffsetY() As Single
            Get
                Return m_shadowY
            End Get
            Set(ByVal value As Single)
                m_shadowY = value : Touch()
            End Set
        End Property

        Public Property ShadowColor() As Color
            Get
                Return m_shadowColor
            End Get
            Set(ByVal value As Color)
                m_shadowColor = value : Touch()
            End Set
        End Property

        Public Property Text() As String
            Get
                Return m_text
            End Get
            Set(ByVal value As String)
                m_text = If(value, "") : Touch()
            End Set
        End Property

        ''' <summary>The item's own font, else the diagram's.</summary>
        Public Property Font() As Font
            Get
                If m_font Is Nothing AndAlso m_diagram IsNot Nothing Then Return m_diagram.Font
                Return If(m_font, SystemFonts.DefaultFont)
            End Get
            Set(ByVal value As Font)
                m_font = value : Touch()
            End Set
        End Property

        Public Property TextColor() As Color
            Get
                Return m_textColor
            End Get
            Set(ByVal value As Color)
                m_textColor = value : Touch()
            End Set
        End Property

        ''' <summary>The item's own StringFormat; callers change its alignment in place.</summary>
        Public Property TextFormat() As StringFormat
            Get
                Return m_format
            End Get
            Set(ByVal value As StringFormat)
                m_format = value : Touch()
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                Return m_visible
            End Get
            Set(ByVal value As Boolean)
                m_visible = value : Touch()
            End Set
        End Property

        Public Property HyperLink() As String
            Get
                Return m_hyperLink
            End Get
            Set(ByVal value As String)
                m_hyperLink = If(value, "") : Touch()
            End Set
        End Property

        ''' <summary>
        ''' Here ZIndex is friend and read-only, and it gives -1 for an item with no diagram. In
        ''' MindFusion, ZIndex is a public property that can also be set to reorder items.
        ''' </summary>
        Friend ReadOnly Property ZIndex() As Integer
            Get
                Return If(m_diagram Is Nothing, -1, m_diagram.ZOrder.IndexOf(Me))
            End Get
        End Property

        Public Sub ZTop()
            If m_diagram IsNot Nothing Then m_diagram.SetZ(Me, True)
        End Sub

        Public Sub ZBottom()
            If m_diagram IsNot Nothing Then m_diagram.SetZ(Me, False)
        End Sub

        Friend MustOverride Sub Draw(ByVal g As Graphics, ByVal d As Diagram)

        Protected Sub DrawText(ByVal g As Graphics, ByVal d As Diagram, ByVal s As String, ByVal r As RectangleF)
            If String.IsNullOrEmpty(s) Then Return
            Using f As Font = d.DocFont(Font), b As New System.Drawing.SolidBrush(TextColor)
                g.DrawString(s, f, b, r, TextFormat)
            End Using
        End Sub

        ' Fills path (and its shadow, offset) with the item's brush and shadow colour.
        Protected Sub FillWithShadow(ByVal g As Graphics, ByVal path As Drawing2D.GraphicsPath, ByVal area As RectangleF)
            If m_shadowX <> 0 OrElse m_shadowY <> 0 Then
                g.TranslateTransform(m_shadowX, m_shadowY)
                Using b As New System.Drawing.SolidBrush(m_shadowColor)
                    g.FillPath(b, path)
                End Using
                g.TranslateTransform(-m_shadowX, -m_shadowY)
            End If
            Using b As System.Drawing.Brush = m_brush.CreateGdiBrush(area)
                g.FillPath(b, path)
            End Using
        End Sub

        Protected Sub Outline(ByVal g As Graphics, ByVal path As Drawing2D.GraphicsPath, ByVal area As RectangleF)
            Using p As System.Drawing.Pen = m_pen.CreateGdiPen(area, g)
                g.DrawPath(p, path)
            End Using
        End Sub
    End Class

    ''' <summary>An item with bounds that links connect.</summary>
    Public MustInherit Class DiagramNode
        Inherits DiagramItem

        Private m_bounds As RectangleF

        ''' <summary>Handle flags; kept for the caller, every handle works.</summary>
        Public Property EnabledHandles() As Integer = -1

        ''' <summary>A node new to a diagram takes its shadow offsets and, without a size, about 30 x 25 mm.</summary>
        Friend Overrides Sub Attach(ByVal d As Diagram)
            If m_diagram Is Nothing Then
                ShadowOffsetX = d.ShadowOffsetX
                ShadowOffsetY = d.ShadowOffsetY
                If m_bounds.Width <= 0 AndAlso m_bounds.Height <= 0 Then m_bounds.Size = New SizeF(113 / d.PixelsPerUnit, 94 / d.PixelsPerUnit)
            End If
            MyBase.Attach(d)
        End Sub

        Public Property Bounds() As RectangleF
            Get
                Return m_bounds
            End Get
            Set(ByVal value As RectangleF)
                m_bounds = value : Touch()
            End Set
        End Property

        ''' <summary>Moves the top left corner to x, y.</summary>
        Public Sub Move(ByVal x As Single, ByVal y As Single)
            Bounds = New RectangleF(x, y, m_bounds.Width, m_bounds.Height)
        End Sub

        Friend Overridable Function CreatePath() As Drawing2D.GraphicsPath
            Dim p As New Drawing2D.GraphicsPath()
            p.AddRectangle(m_bounds)
            Return p
        End Function
    End Class

    Public Class ShapeNode
        Inherits DiagramNode

        Private m_shape As Shape = MindFusion.Diagramming.Shape.CreateRectangle()
        Private m_image As Image
        Private m_imageAlign As MindFusion.Drawing.ImageAlign = MindFusion.Drawing.ImageAlign.Fit
        Private m_transparent, m_rotateText As Boolean

        Public Sub New(Optional ByVal parent As Diagram = Nothing)
            If parent IsNot Nothing Then Attach(parent)
        End Sub

        Public Property Shape() As Shape
            Get
                Return m_shape
            End Get
            Set(ByVal value As Shape)
                m_shape = If(value, MindFusion.Diagramming.Shape.CreateRectangle()) : Touch()
            End Set
        End Property

        Public Property Image() As Image
            Get
                Return m_image
            End Get
            Set(ByVal value As Image)
                m_image = value : Touch()
            End Set
        End Property

        Public Property ImageAlign() As MindFusion.Drawing.ImageAlign
            Get
                Return m_imageAlign
            End Get
            Set(ByVal value As MindFusion.Drawing.ImageAlign)
                m_imageAlign = value : Touch()
            End Set
        End Property

        ''' <summary>A transparent node draws neither fill, frame nor shadow; only image and text.</summary>
        Public Property Transparent() As Boolean
            Get
                Return m_transparent
            End Get
            Set(ByVal value As Boolean)
                m_transparent = value : Touch()
            End Set
        End Property

        ''' <summary>Kept and saved; nodes are never rotated here, so it does not change the drawing.</summary>
        Public Property RotateText() As Boolean
            Get
                Return m_rotateText
            End Get
            Set(ByVal value As Boolean)
                m_rotateText = value : Touch()
            End Set
        End Property

        Friend Overrides Function CreatePath() As Drawing2D.GraphicsPath
            Return m_shape.CreatePath(Bounds)
        End Function

        ''' <summary>Where an image of size sz (document units) goes in r.</summary>
        Friend Shared Function ImageRect(ByVal al As MindFusion.Drawing.ImageAlign, ByVal r As RectangleF, ByVal sz As SizeF) As RectangleF
            If al = MindFusion.Drawing.ImageAlign.Stretch Then Return r
            Dim col As Integer = al Mod 3, row As Integer = al \ 3
            If al = MindFusion.Drawing.ImageAlign.Fit Then
                Dim k As Single = Math.Min(r.Width / sz.Width, r.Height / sz.Height)
                sz = New SizeF(sz.Width * k, sz.Height * k)
                col = 1 : row = 1
            End If
            Return New RectangleF(r.X + (r.Width - sz.Width) * col / 2, r.Y + (r.Height - sz.Height) * row / 2, sz.Width, sz.Height)
        End Function

        Friend Overrides Sub Draw(ByVal g As Graphics, ByVal d As Diagram)
            Dim r As RectangleF = Bounds
            Using path As Drawing2D.GraphicsPath = CreatePath(), deco As Drawing2D.GraphicsPath = m_shape.CreateDecorationPath(r)
                If Not m_transparent Then FillWithShadow(g, path, r)
                If m_image IsNot Nothing Then
                    Dim state As Drawing2D.GraphicsState = g.Save()
                    g.IntersectClip(r)
                    g.DrawImage(m_image, ImageRect(m_imageAlign, r, New SizeF(m_image.Width / d.PixelsPerUnit, m_image.Height / d.PixelsPerUnit)))
                    g.Restore(state)
                End If
                If Not m_transparent Then
                    Outline(g, path, r)
                    Outline(g, deco, r)
                End If
            End Using
            DrawText(g, d, Text, m_shape.GetTextRect(r))
        End Sub
    End Class

    ''' <summary>A framed area with a caption bar at its top.</summary>
    Public Class ContainerNode
        Inherits DiagramNode

        Private m_caption As String = ""

        Public Sub New()
            Brush = New MindFusion.Drawing.SolidBrush(Color.FromArgb(240, 240, 232))
        End Sub

        Public Property Caption() As String
            Get
                Return m_caption
            End Get
            Set(ByVal value As String)
                m_caption = If(value, "") : Touch()
            End Set
        End Property

        Friend Overrides Sub Draw(ByVal g As Graphics, ByVal d As Diagram)
            Dim r As RectangleF = Bounds
            Dim barHeight As Single
            Using f As Font = d.DocFont(Font)
                barHeight = Math.Min(r.Height, f.GetHeight(g) * 1.4F)
            End Using
            Using path As Drawing2D.GraphicsPath = CreatePath(), bar As New Drawing2D.GraphicsPath()
                bar.AddLine(r.X, r.Y + barHeight, r.Right, r.Y + barHeight)
                FillWithShadow(g, path, r)
                Outline(g, path, r)
                Outline(g, bar, r)
            End Using
            DrawText(g, d, m_caption, New RectangleF(r.X, r.Y, r.Width, barHeight))
        End Sub
    End Class

    ''' <summary>A line from one node to another with a glyph at each end.</summary>
    Public Class DiagramLink
        Inherits DiagramItem

        Private m_origin, m_destination As DiagramNode
        Private m_head, m_base As ArrowHead
        Private m_headPen As New MindFusion.Drawing.Pen(New MindFusion.Drawing.SolidBrush(Color.Black), 0)
        Private m_style As LinkStyle
        Private m_segments As Short = 1
        Private m_textStyle As LinkTextStyle

        ''' <summary>A link with the diagram's defaults for new links (head shape, style, segments).</summary>
        Public Sub New(ByVal parent As Diagram, ByVal origin As DiagramNode, ByVal destination As DiagramNode)
            m_origin = origin
            m_destination = destination
            Brush = New MindFusion.Drawing.SolidBrush(Color.Black)
            If parent IsNot Nothing Then
                m_head = parent.LinkHeadShape
                m_style = parent.LinkStyle
                m_segments = parent.LinkSegments
                Attach(parent)
            End If
        End Sub

        Public Property Origin() As DiagramNode
            Get
                Return m_origin
            End Get
            Set(ByVal value As DiagramNode)
                m_origin = value : Touch()
            End Set
        End Property

        Public Property Destination() As DiagramNode
            Get
                Return m_destination
            End Get
            Set(ByVal value As DiagramNode)
                m_destination = value : Touch()
            End Set
        End Property

        Public Property HeadShape() As ArrowHead
            Get
                Return m_head
            End Get
            Set(ByVal value As ArrowHead)
                m_head = value : Touch()
            End Set
        End Property

        Public Property BaseShape() As ArrowHead
            Get
                Return m_base
            End Get
            Set(ByVal value As ArrowHead)
                m_base = value : Touch()
            End Set
        End Property

        ''' <summary>The outline of both end glyphs; Brush fills them.</summary>
        Public Property HeadPen() As MindFusion.Drawing.Pen
            Get
                Return m_headPen
            End Get
            Set(ByVal value As MindFusion.Drawing.Pen)
                m_headPen = value : Touch()
            End Set
        End Property

        Public Property Style() As LinkStyle
            Get
                Return m_style
            End Get
            Set(ByVal value As LinkStyle)
                m_style = value : Touch()
            End Set
        End Property

        ''' <summary>Kept and saved; a cascading link always bends twice, the other styles ignore it.</summary>
        Public Property SegmentCount() As Short
            Get
                Return m_segments
            End Get
            Set(ByVal value As Short)
                ' In MindFusion, a polyline link with SegmentCount n has n straight segments and a
                ' Bezier link has n joined curves. This stub draws polyline and Bezier links as
                ' one piece whatever the value.
                m_segments = value : Touch()
            End Set
        End Property

        Public Property TextStyle() As LinkTextStyle
            Get
                Return m_textStyle
            End Get
            Set(ByVal value As LinkTextStyle)
                m_textStyle = value : Touch()
            End Set
        End Property

        ' Where the line from c toward p leaves r.
        Private Shared Function Clip(ByVal r As RectangleF, ByVal c As PointF, ByVal p As PointF) As PointF
            Dim dx As Single = p.X - c.X, dy As Single = p.Y - c.Y
            Dim t As Single = Single.MaxValue
            If dx <> 0 Then t = r.Width / 2 / Math.Abs(dx)
            If dy <> 0 Then t = Math.Min(t, r.Height / 2 / Math.Abs(dy))
            If t = Single.MaxValue Then Return c
            Return New PointF(c.X + dx * t, c.Y + dy * t)
        End Function

        ''' <summary>Polyline: the two ends; Bezier: the four control points; Cascading: the four corners.</summary>
        Friend Function GetPoints() As PointF()
            Dim a As RectangleF = m_origin.Bounds, b As RectangleF = m_destination.Bounds
            Dim ca As New PointF(a.X + a.Width / 2, a.Y + a.Height / 2), cb As New PointF(b.X + b.Width / 2, b.Y + b.Height / 2)
            If m_style = LinkStyle.Polyline Then Return New PointF() {Clip(a, ca, cb), Clip(b, cb, ca)}
            If Math.Abs(cb.X - ca.X) >= Math.Abs(cb.Y - ca.Y) Then
                Dim x0 As Single = If(cb.X > ca.X, a.Right, a.Left), x3 As Single = If(cb.X > ca.X, b.Left, b.Right)
                Return New PointF() {New PointF(x0, ca.Y), New PointF((x0 + x3) / 2, ca.Y), New PointF((x0 + x3) / 2, cb.Y), New PointF(x3, cb.Y)}
            End If
            Dim y0 As Single = If(cb.Y > ca.Y, a.Bottom, a.Top), y3 As Single = If(cb.Y > ca.Y, b.Top, b.Bottom)
            Return New PointF() {New PointF(ca.X, y0), New PointF(ca.X, (y0 + y3) / 2), New PointF(cb.X, (y0 + y3) / 2), New PointF(cb.X, y3)}
        End Function

        Private Function CreatePath() As Drawing2D.GraphicsPath
            Dim pts As PointF() = GetPoints()
            Dim p As New Drawing2D.GraphicsPath()
            If m_style = LinkStyle.Bezier Then p.AddBezier(pts(0), pts(1), pts(2), pts(3)) Else p.AddLines(pts)
            Return p
        End Function

        ''' <summary>The line as straight pieces (a bezier flattened), for hit tests and the text.</summary>
        Friend Function GetPolyline() As PointF()
            Using p As Drawing2D.GraphicsPath = CreatePath()
                p.Flatten()
                Return p.PathPoints
            End Using
        End Function

        ' One glyph per ArrowHead value, in enum order, in units of the glyph size with the tip at 0,0 and
        ' the link running toward +x. F: filled polygon, L: open line, E: filled circle (x, y, radius).
        Private Shared ReadOnly Glyphs As String() = {
            "",
            "F0,0 1,-.4 .7,0 1,.4",
            "L.2,-.45 .6,.45",
            "F0,0 1,-.5 .9,-.2 .4,0 .9,.2 1,.5",
            "E.5,0,.5",
            "F0,0 .5,-.35 .5,.35|F.5,0 1,-.35 1,.35",
            "F0,0 .4,-.4 1,-.4 1,.4 .4,.4",
            "L1,-.4 0,0 1,.4",
            "F0,0 .3,-.35 1,-.35 .7,0 1,.35 .3,.35",
            "L0,-.4 1,0 0,.4",
            "F0,-.5 1,0 0,.5",
            "L0,-.4 .6,0 0,.4|E.8,0,.2",
            "L0,-.4 .6,0 0,.4|L.8,-.4 .8,.4",
            "F0,0 .5,-.3 1,0 .5,.3",
            "L.6,-.45 .2,.45",
            "F0,-.4 .8,-.4 .8,.4 0,.4",
            "F0,0 1,-.5 1,.5"}

        Private Shared Sub DrawGlyph(ByVal g As Graphics, ByVal kind As ArrowHead, ByVal tip As PointF, ByVal toward As PointF, ByVal size As Single,
                                     ByVal pen As System.Drawing.Pen, ByVal fill As System.Drawing.Brush)
            Dim len As Single = CSng(Math.Sqrt((toward.X - tip.X) ^ 2 + (toward.Y - tip.Y) ^ 2))
            If kind = ArrowHead.None OrElse len = 0 Then Return
            Dim ux As Single = (toward.X - tip.X) / len * size, uy As Single = (toward.Y - tip.Y) / len * size
            For Each part As String In Glyphs(kind).Split("|"c)
                Dim nums As String() = part.Substring(1).Split(" "c, ","c)
                Dim v(nums.Length - 1) As Single
                For i As Integer = 0 To nums.Length - 1
                    v(i) = Single.Parse(nums(i), Globalization.CultureInfo.InvariantCulture)
                Next
                If part(0) = "E"c Then
                    Dim r As Single = v(2) * size
                    Dim cx As Single = tip.X + ux * v(0) - uy * v(1), cy As Single = tip.Y + uy * v(0) + ux * v(1)
                    g.FillEllipse(fill, cx - r, cy - r, 2 * r, 2 * r)
                    g.DrawEllipse(pen, cx - r, cy - r, 2 * r, 2 * r)
                    Continue For
                End If
                Dim pts(v.Length \ 2 - 1) As PointF
                For i As Integer = 0 To pts.Length - 1
                    pts(i) = New PointF(tip.X + ux * v(2 * i) - uy * v(2 * i + 1), tip.Y + uy * v(2 * i) + ux * v(2 * i + 1))
                Next
                If part(0) = "F"c Then
                    g.FillPolygon(fill, pts)
                    g.DrawPolygon(pen, pts)
                Else
                    g.DrawLines(pen, pts)
                End If
            Next
        End Sub

        Friend Overrides Sub Draw(ByVal g As Graphics, ByVal d As Diagram)
            If m_origin Is Nothing OrElse m_destination Is Nothing Then Return
            Dim pts As PointF() = GetPoints()
            Using path As Drawing2D.GraphicsPath = CreatePath()
                Dim area As RectangleF = path.GetBounds()
                If ShadowOffsetX <> 0 OrElse ShadowOffsetY <> 0 Then
                    g.TranslateTransform(ShadowOffsetX, ShadowOffsetY)
                    Using sp As New System.Drawing.Pen(ShadowColor, If(Pen.Width > 0, Pen.Width, MindFusion.Drawing.Pen.DevicePixel(g)))
                        g.DrawPath(sp, path)
                    End Using
                    g.TranslateTransform(-ShadowOffsetX, -ShadowOffsetY)
                End If
                Outline(g, path, area)
                Using hp As System.Drawing.Pen = m_headPen.CreateGdiPen(area, g), fill As System.Drawing.Brush = Brush.CreateGdiBrush(area)
                    DrawGlyph(g, m_head, pts(pts.Length - 1), pts(pts.Length - 2), d.LinkHeadShapeSize, hp, fill)
                    DrawGlyph(g, m_base, pts(0), pts(1), d.LinkBaseShapeSize, hp, fill)
                End Using
            End Using
            If Text = "" Then Return
            ' The text sits above the middle of the line; Follow turns it along the segment there.
            Dim poly As PointF() = GetPolyline()
            Dim total As Single = 0
            For i As Integer = 1 To poly.Length - 1
                total += Distance(poly(i - 1), poly(i))
            Next
            Dim rest As Single = total / 2, k As Integer = 1
            Do While k < poly.Length - 1 AndAlso rest > Distance(poly(k - 1), poly(k))
                rest -= Distance(poly(k - 1), poly(k))
                k += 1
            Loop
            Dim p0 As PointF = poly(k - 1), p1 As PointF = poly(k)
            Dim t As Single = If(Distance(p0, p1) = 0, 0, rest / Distance(p0, p1))
            Dim state As Drawing2D.GraphicsState = g.Save()
            g.TranslateTransform(p0.X + (p1.X - p0.X) * t, p0.Y + (p1.Y - p0.Y) * t)
            If m_textStyle = LinkTextStyle.Follow Then
                Dim angle As Single = CSng(Math.Atan2(p1.Y - p0.Y, p1.X - p0.X) * 180 / Math.PI)
                If angle > 90 Then angle -= 180
                If angle < -90 Then angle += 180
                g.RotateTransform(angle)
            End If
            Using f As Font = d.DocFont(Font)
                Dim sz As SizeF = g.MeasureString(Text, f)
                DrawText(g, d, Text, New RectangleF(-sz.Width / 2, -sz.Height, sz.Width, sz.Height))
            End Using
            g.Restore(state)
        End Sub

        Friend Shared Function Distance(ByVal a As PointF, ByVal b As PointF) As Single
            Return CSng(Math.Sqrt((b.X - a.X) ^ 2 + (b.Y - a.Y) ^ 2))
        End Function
    End Class

End Namespace

Namespace Diagramming.WinForms

    ''' <summary>A node that hosts a Windows Forms control; drawn as its frame and the control's text.</summary>
    Public Class ControlNode
        Inherits DiagramNode

        Public Property Control() As Control

        ''' <summary>
        ''' This stub only paints a frame and the control's Text. MindFusion's ControlNode places
        ''' the live control on the view.
        ''' </summary>
        Friend Overrides Sub Draw(ByVal g As Graphics, ByVal d As Diagram)
            Using path As Drawing2D.GraphicsPath = CreatePath()
                FillWithShadow(g, path, Bounds)
                Outline(g, path, Bounds)
            End Using
            DrawText(g, d, If(Control Is Nothing, Text, Control.Text), Bounds)
        End Sub
    End Class

End Namespace
