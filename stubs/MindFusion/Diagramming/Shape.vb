' Stands in for the MindFusion diagramming component's node shapes: outline templates in percent of the bounds, shapes and the shape library file.
Namespace Diagramming

    ''' <summary>One piece of a shape's outline, in percent of the node's bounds.</summary>
    Public MustInherit Class ElementTemplate
        Friend MustOverride Sub AddTo(ByVal path As Drawing2D.GraphicsPath, ByVal r As RectangleF)
    End Class

    Public Class LineTemplate
        Inherits ElementTemplate

        Friend ReadOnly X1, Y1, X2, Y2 As Single

        Public Sub New(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
            Me.X1 = x1 : Me.Y1 = y1 : Me.X2 = x2 : Me.Y2 = y2
        End Sub

        Friend Overrides Sub AddTo(ByVal path As Drawing2D.GraphicsPath, ByVal r As RectangleF)
            path.AddLine(r.X + r.Width * X1 / 100, r.Y + r.Height * Y1 / 100, r.X + r.Width * X2 / 100, r.Y + r.Height * Y2 / 100)
        End Sub
    End Class

    ''' <summary>A node's geometry: filled outline, unfilled decorations and the area that holds the text.</summary>
    Public Class Shape

        Friend ReadOnly Outline, Decorations, TextArea As ElementTemplate()
        Friend ReadOnly FillMode As Drawing2D.FillMode

        Public Sub New(ByVal outline As ElementTemplate(), ByVal decorations As ElementTemplate(), ByVal textArea As ElementTemplate(), ByVal fillMode As Drawing2D.FillMode, ByVal id As String)
            Me.Outline = outline
            Me.Decorations = decorations
            Me.TextArea = textArea
            Me.FillMode = fillMode
            Me.Id = id
            DisplayName = id
        End Sub

        Public Property Id() As String
        Public Property DisplayName() As String

        ''' <summary>A new plain rectangle, the shape of a node nobody gave one.</summary>
        Friend Shared Function CreateRectangle() As Shape
            Return New Shape(New ElementTemplate() {New LineTemplate(0, 0, 100, 0), New LineTemplate(100, 0, 100, 100),
                                                    New LineTemplate(100, 100, 0, 100), New LineTemplate(0, 100, 0, 0)}, Nothing, Nothing, Drawing2D.FillMode.Winding, "Rectangle")
        End Function

        Private Shared Sub AddTemplates(ByVal p As Drawing2D.GraphicsPath, ByVal t As ElementTemplate(), ByVal r As RectangleF, ByVal separate As Boolean)
            If t Is Nothing Then Return
            For Each e As ElementTemplate In t
                If separate Then p.StartFigure()
                e.AddTo(p, r)
            Next
        End Sub

        Friend Function CreatePath(ByVal r As RectangleF) As Drawing2D.GraphicsPath
            Dim p As New Drawing2D.GraphicsPath(FillMode)
            AddTemplates(p, Outline, r, False)
            p.CloseFigure()
            Return p
        End Function

        Friend Function CreateDecorationPath(ByVal r As RectangleF) As Drawing2D.GraphicsPath
            Dim p As New Drawing2D.GraphicsPath()
            AddTemplates(p, Decorations, r, True)
            Return p
        End Function

        Friend Function GetTextRect(ByVal r As RectangleF) As RectangleF
            If TextArea Is Nothing OrElse TextArea.Length = 0 Then Return r
            Using p As New Drawing2D.GraphicsPath()
                AddTemplates(p, TextArea, r, False)
                Return p.GetBounds()
            End Using
        End Function

        ''' <summary>Draws a library shape's outline into rect (the ShapeListBox's items).</summary>
        Friend Shared Sub DrawShapePreview(ByVal g As Graphics, ByVal shape As Shape, ByVal rect As RectangleF)
            Using p As Drawing2D.GraphicsPath = shape.CreatePath(rect), d As Drawing2D.GraphicsPath = shape.CreateDecorationPath(rect),
                  b As New System.Drawing.SolidBrush(Color.FromArgb(220, 230, 250)), pen As New System.Drawing.Pen(Color.Black, MindFusion.Drawing.Pen.DevicePixel(g))
                g.FillPath(b, p)
                g.DrawPath(pen, p)
                g.DrawPath(pen, d)
            End Using
        End Sub
    End Class

    ''' <summary>A set of shapes read from a library file (the stand-in's XML: ShapeLibrary/Shape elements).</summary>
    Public Class ShapeLibrary

        Public Property Shapes() As Shape() = New Shape() {}

        Public Sub LoadFromXml(ByVal path As String)
            Dim list As New List(Of Shape)
            For Each e As XElement In XElement.Load(path).Elements("Shape")
                list.Add(Diagram.ReadShape(e))
            Next
            Shapes = list.ToArray()
        End Sub
    End Class

End Namespace
