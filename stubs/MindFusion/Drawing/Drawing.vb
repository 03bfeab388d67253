' Stands in for the MindFusion diagramming component's drawing types: brushes, pens and image alignment.
Namespace Drawing

    ''' <summary>A fill of an item; it becomes a GDI+ brush for the area being painted.</summary>
    Public MustInherit Class Brush
        Friend MustOverride Function CreateGdiBrush(ByVal rect As RectangleF) As System.Drawing.Brush
    End Class

    Public Class SolidBrush
        Inherits Brush

        Public Sub New(ByVal color As Color)
            Me.Color = color
        End Sub

        Public Property Color() As Color

        Friend Overrides Function CreateGdiBrush(ByVal rect As RectangleF) As System.Drawing.Brush
            Return New System.Drawing.SolidBrush(Color)
        End Function
    End Class

    ''' <summary>A two-colour gradient at an angle in degrees.</summary>
    Public Class LinearGradientBrush
        Inherits Brush

        Public Sub New(ByVal color1 As Color, ByVal color2 As Color, ByVal angle As Single)
            LinearColors = New Color() {color1, color2}
            Me.Angle = angle
        End Sub

        Public Property LinearColors() As Color()
        Public Property Angle() As Single

        Friend Overrides Function CreateGdiBrush(ByVal rect As RectangleF) As System.Drawing.Brush
            ' GDI+ refuses an empty rectangle.
            If rect.Width <= 0 OrElse rect.Height <= 0 Then rect = New RectangleF(rect.X, rect.Y, Math.Max(rect.Width, 1), Math.Max(rect.Height, 1))
            Return New System.Drawing.Drawing2D.LinearGradientBrush(rect, LinearColors(0), LinearColors(1), Angle)
        End Function
    End Class

    ''' <summary>An outline: a brush and a width in document units (0 draws one device pixel).</summary>
    Public Class Pen

        Public Sub New(ByVal brush As Brush, ByVal width As Single)
            Me.Brush = brush
            Me.Width = width
        End Sub

        Public Property Brush() As Brush
        Public Property Width() As Single

        ''' <summary>The colour of a solid brush (the first colour of a gradient); setting it makes the brush solid.</summary>
        Public Property Color() As Color
            Get
                If TypeOf Brush Is LinearGradientBrush Then Return CType(Brush, LinearGradientBrush).LinearColors(0)
                Return CType(Brush, SolidBrush).Color
            End Get
            Set(ByVal value As Color)
                Brush = New SolidBrush(value)
            End Set
        End Property

        Friend Function CreateGdiPen(ByVal rect As RectangleF, ByVal g As Graphics) As System.Drawing.Pen
            Using b As System.Drawing.Brush = Brush.CreateGdiBrush(rect)
                Return New System.Drawing.Pen(b, If(Width > 0, Width, DevicePixel(g)))
            End Using
        End Function

        ''' <summary>One device pixel in the units g draws in (a pen of width 0 draws that).</summary>
        Friend Shared Function DevicePixel(ByVal g As Graphics) As Single
            Dim el As Single() = g.Transform.Elements
            Return 1 / CSng(Math.Max(0.0001, Math.Sqrt(el(0) ^ 2 + el(1) ^ 2)))
        End Function
    End Class

    ''' <summary>Where a node's image sits in its bounds.</summary>
    Public Enum ImageAlign
        TopLeft
        TopCenter
        TopRight
        MiddleLeft
        Center
        MiddleRight
        BottomLeft
        BottomCenter
        BottomRight
        Fit
        Stretch
    End Enum

End Namespace
