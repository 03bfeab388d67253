' Stands in for the MindFusion diagramming component's view: a list box of a library's shapes to drag onto a DiagramView.
Namespace Diagramming.WinForms

    Public Class ShapeListBox
        Inherits ListBox

        Private _shapes As Shape()
        Private _downIndex As Integer = -1
        Private _downPoint As Point

        Public Sub New()
            DrawMode = Windows.Forms.DrawMode.OwnerDrawFixed
            ItemHeight = 36
        End Sub

        ''' <summary>The shapes listed, each drawn with its outline and name.</summary>
        Public Property Shapes() As Shape()
            Get
                Return _shapes
            End Get
            Set(ByVal value As Shape())
                _shapes = value
                Items.Clear()
                If value IsNot Nothing Then Items.AddRange(value)
            End Set
        End Property

        Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
            e.DrawBackground()
            If e.Index >= 0 AndAlso e.Index < Items.Count Then
                Dim s As Shape = CType(Items(e.Index), Shape)
                Dim h As Integer = e.Bounds.Height - 8
                Dim r As New Rectangle(e.Bounds.X + 4, e.Bounds.Y + 4, h, h)
                e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                Shape.DrawShapePreview(e.Graphics, s, r)
                Dim textRect As New Rectangle(r.Right + 6, e.Bounds.Y, e.Bounds.Right - r.Right - 6, e.Bounds.Height)
                TextRenderer.DrawText(e.Graphics, s.DisplayName, Font, textRect, e.ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            End If
            e.DrawFocusRectangle()
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            _downIndex = If(e.Button = MouseButtons.Left, IndexFromPoint(e.Location), -1)
            _downPoint = e.Location
        End Sub

        ''' <summary>Dragging a listed shape further than the system drag size starts a drag of that Shape object.</summary>
        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If _downIndex < 0 OrElse e.Button <> MouseButtons.Left Then Return
            Dim d As Size = SystemInformation.DragSize
            If Math.Abs(e.X - _downPoint.X) < d.Width AndAlso Math.Abs(e.Y - _downPoint.Y) < d.Height Then Return
            Dim s As Object = Items(_downIndex)
            _downIndex = -1
            DoDragDrop(s, DragDropEffects.Copy)
        End Sub

    End Class

End Namespace
