' Stands in for the LaMarvin ColorPicker: a small control that shows its colour and picks another with Windows Forms' ColorDialog.
Namespace LaMarvin.Windows.Forms

    Public Class ColorPicker
        Inherits Control

        Private _color As Color = Color.Black

        ''' <summary>Raised whenever Color takes a different value, from code or from the dialog.</summary>
        Public Event ColorChanged As EventHandler

        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw, True)
        End Sub

        Public Property Color As Color
            Get
                Return _color
            End Get
            Set(ByVal value As Color)
                If value = _color Then Return
                _color = value
                Invalidate()
                RaiseEvent ColorChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>A swatch of the colour inside a border; a translucent colour shows over white.</summary>
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim box As New Rectangle(2, 2, Width - 5, Height - 5)
            e.Graphics.FillRectangle(Brushes.White, box)
            Using b As New SolidBrush(_color)
                e.Graphics.FillRectangle(b, box)
            End Using
            e.Graphics.DrawRectangle(Pens.Gray, box)
        End Sub

        ''' <summary>A click opens the colour dialog on the current colour; OK takes the chosen one.</summary>
        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            MyBase.OnClick(e)
            Using dlg As New ColorDialog With {.Color = _color, .FullOpen = True}
                If dlg.ShowDialog(Me) = DialogResult.OK Then Color = dlg.Color
            End Using
        End Sub
    End Class

End Namespace
