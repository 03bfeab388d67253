''' <summary>
''' A dialog for editing how diagram items look, working in one of three modes chosen by NodeType: 0
''' for links, 1 for a container, 2 for nodes. The constructor stores the reference item, the mode
''' and the diagram. Load then copies that item's pen, brush, shadow and text into the controls.
''' Panel1 and Panel2 preview the chosen fill and shadow colors and repaint whenever a picker or the
''' gradient box changes. OK writes the control values back to every selected link, to the single
''' container, or to every selected node.
''' </summary>
Public Class frmColorDialog
    ''' <summary>
    ''' The item is held as a late-bound Object, so members such as BaseShape, Caption or Text are
    ''' looked up at run time and fail there if they don't match the NodeType passed in.
    ''' </summary>
    Dim Node As Object
    ''' <summary>
    ''' Load and OK handle only the values 0 (link), 1 (container) and 2 (node); any other value
    ''' leaves the controls at their designer defaults and makes OK apply nothing.
    ''' </summary>
    Public NodeType As Integer
    Dim d As MindFusion.Diagramming.Diagram

    Public Sub New(ByRef Node As Object, ByVal NodeType As Integer, ByRef din As MindFusion.Diagramming.Diagram)

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Code nach dem Aufruf von InitializeComponent hinzufügen
        Me.Node = Node
        Me.NodeType = NodeType
        d = din
    End Sub

    ''' <summary>
    ''' This handles KeyDown for the text box as well as the form, so Escape closes the dialog even
    ''' while typing; nothing is applied because only btnOK writes to the diagram.
    ''' </summary>
    Private Sub frmColorDialog_KeyDown(ByVal sender As Object, ByVal e As [System].Windows.Forms.KeyEventArgs) Handles Me.KeyDown, txtText.KeyDown
        'Beenden mit escape
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub


    Private Sub frmColorDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        rbsingle.Visible = False
        rbdouble.Visible = False
        Label4.Visible = False
        'Text für eines oder mehrere Elemente freigeben
        If NodeType = 2 Then
            ' Both tests together hold only when two or more nodes are selected, e.g. three
            ' selected disables the text box so one caption isn't pushed onto several nodes; with
            ' one node it stays editable.
            If d.Selection.Nodes.Count > 0 And d.Selection.Nodes.Count > 1 Then
                txtText.Enabled = False
            Else
                txtText.Enabled = True
            End If
        ElseIf NodeType = 0 And d.Selection.Links.Count > 0 And d.Selection.Links.Count > 1 Then
            txtText.Enabled = False
        Else
            txtText.Enabled = True
        End If
        Select Case NodeType
            Case 0
                GrpLine.Visible = True
                rbsingle.Visible = True
                rbdouble.Visible = True
                Label4.Visible = True
                ' A base shape of None means the link has no arrowhead at its start, shown as
                ' "single"; any other shape is shown as "double".
                If Node.BaseShape = MindFusion.Diagramming.ArrowHead.None Then
                    rbsingle.Checked = True
                    rbdouble.Checked = False
                Else
                    rbsingle.Checked = False
                    rbdouble.Checked = True
                End If
                ComboBox2.Text = Node.Pen.width
                ' The link's brush is assumed to be a SolidBrush; any other brush type makes this
                ' cast throw during Load.
                Dim bLine As MindFusion.Drawing.SolidBrush = Node.Brush

                ' ColorPicker4 holds the outline (pen) color and ColorPicker1 the fill color,
                ' which matches how OK builds the new pen and brush.
                ColorPicker4.Color = Node.pen.brush.color
                ColorPicker1.Color = bLine.Color
                ColorPicker2.Color = Node.Pen.Color

                ColorPicker3.Color = Node.ShadowColor

                ' Links get no gradient, so the gradient box and the second fill picker are hidden
                ' in this mode.
                cboxGradient.Checked = False
                cboxGradient.Visible = False
                ColorPicker2.Visible = False

                ' A shadow counts as on when the X offset is nonzero, because OK only ever writes
                ' offsets of 1,1 (on) or 0,0 (off).
                If Node.ShadowOffsetX = 0 Then
                    cboxShadow.Checked = False
                Else
                    cboxShadow.Checked = True
                End If
                'Text für eines oder mehrere Elemente freigeben
                txtText.Text = Node.Text
            Case 1
                'Container
                Try

                    Dim IContainerGradientLine As MindFusion.Drawing.Pen = Node.pen
                    ComboBox2.Text = IContainerGradientLine.Width
                    ' The cast throws when the brush isn't a linear gradient, and the Catch then
                    ' reads it as a solid brush; the pen width set just above remains in place.
                    Dim bLinearGradientBrush As MindFusion.Drawing.LinearGradientBrush = Node.Brush
                    Dim IContainerGradientFarbe As System.Drawing.Color() = bLinearGradientBrush.LinearColors
                    ColorPicker1.Color = IContainerGradientFarbe(0)
                    ColorPicker2.Color = IContainerGradientFarbe(1)
                    ' A gradient is detected when its two colors differ, e.g. white to blue checks
                    ' the box; two equal colors are shown as a plain solid fill.
                    If IContainerGradientFarbe(0) <> IContainerGradientFarbe(1) Then
                        'Verlauf
                        cboxGradient.Checked = True
                        ColorPicker2.Visible = True
                    Else
                        'Kein Verlauf
                        cboxGradient.Checked = False
                        ColorPicker2.Visible = False
                    End If
                Catch ex As System.Exception
                    Dim IContainergradientflaeche As MindFusion.Drawing.SolidBrush = Node.Brush
                    ColorPicker1.Color = IContainergradientflaeche.Color
                    ColorPicker2.Color = IContainergradientflaeche.Color
                    ColorPicker2.Visible = False
                End Try

                If Node.ShadowOffsetX = 0 Then
                    cboxShadow.Checked = False
                    ColorPicker3.Color = Node.shadowcolor
                Else
                    cboxShadow.Checked = True
                    ColorPicker3.Color = Node.shadowcolor
                End If
                'Text für eines oder mehrere Elemente freigeben
                txtText.Text = Node.caption
            Case 2
                'Node
                Dim INodegradientline As MindFusion.Drawing.Pen = Node.pen
                ComboBox2.Text = INodegradientline.Width
                Try
                    'Falls nicht alle Knoten die gleicher Farbe (Linear od Solid) haben lieber in Try klammern
                    Dim bLinearGradientBrush As MindFusion.Drawing.LinearGradientBrush = Node.Brush
                    Dim INodeGradientFarbe As System.Drawing.Color() = bLinearGradientBrush.LinearColors
                    ColorPicker1.Color = INodeGradientFarbe(0)
                    ColorPicker2.Color = INodeGradientFarbe(1)
                    If INodeGradientFarbe(0) <> INodeGradientFarbe(1) Then
                        'Verlauf
                        cboxGradient.Checked = True
                        ColorPicker2.Visible = True
                    Else
                        'Kein Verlauf
                        cboxGradient.Checked = False
                        ColorPicker2.Visible = False
                    End If
                Catch ex As System.Exception
                    Dim INodegradientflaeche As MindFusion.Drawing.SolidBrush = Node.Brush
                    ColorPicker1.Color = INodegradientflaeche.Color
                    ColorPicker2.Color = INodegradientflaeche.Color
                    ColorPicker2.Visible = False
                End Try
                If Node.ShadowOffsetX = 0 Then
                    cboxShadow.Checked = False
                    ColorPicker3.Color = Node.shadowcolor
                Else
                    cboxShadow.Checked = True
                    ColorPicker3.Color = Node.shadowcolor
                End If
                txtText.Text = Node.text
        End Select
        ' Focus goes to the text box so typing starts there, and the refresh draws the initial
        ' fill preview.
        txtText.Focus()
        txtText.Select()
        Panel1.Refresh()
    End Sub

    Private Sub ColorPicker1_ColorChanged(ByVal sender As Object, ByVal e As [System].EventArgs) Handles ColorPicker2.ColorChanged, ColorPicker1.ColorChanged
        Panel1.Refresh()
        Panel2.Refresh()
    End Sub

    Private Sub cboxGradient_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboxGradient.CheckedChanged
        If cboxGradient.Checked = True Then
            ColorPicker2.Visible = True
        Else
            ColorPicker2.Visible = False
        End If
        Panel1.Refresh()
    End Sub

    ''' <summary>
    ''' With the gradient box checked, the brush is sized from the form's client rectangle rather
    ''' than the panel's, at a 2-degree angle, and then clipped into the panel; the Finally block
    ''' disposes it even if painting fails.
    ''' </summary>
    Private Sub Panel1_Paint(ByVal sender As [Object], ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
        If cboxGradient.Checked = True Then
            Dim Gradient As System.Drawing.Brush = Nothing
            Try
                Gradient = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.ColorPicker1.Color, Me.ColorPicker2.Color, 2.0F, True)
                e.Graphics.FillRectangle(Gradient, Me.Panel1.ClientRectangle)
            Catch
            Finally
                If Not Gradient Is Nothing Then
                    Gradient.Dispose()
                End If
            End Try
        Else
            ' Without a gradient, the preview is the panel's own background color, which the panel
            ' paints itself.
            Panel1.BackColor = ColorPicker1.Color
        End If
    End Sub

    Private Sub Panel2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel2.Paint
        ' The shadow preview is just Panel2's background, so ColorPicker3 changes only need a
        ' refresh.
        Panel2.BackColor = ColorPicker3.Color
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        'Bug unter in Demoversion nicht d.selection.items
        Dim Item As Object
        Dim n2 As MindFusion.Diagramming.DiagramNode
        Select Case NodeType
            Case 0
                For Each Item In d.Selection.Links
                    ' ComboBox2.Text is converted implicitly to the pen width, so non-numeric text
                    ' throws an InvalidCastException here.
                    Item.Pen = New MindFusion.Drawing.Pen(New MindFusion.Drawing.SolidBrush(ColorPicker4.Color), ComboBox2.Text)
                    Item.Brush = New MindFusion.Drawing.SolidBrush(ColorPicker1.Color)
                    ' The arrowhead pen takes the reference link's current brush, not the new fill
                    ' color chosen in the dialog.
                    Item.HeadPen.Brush = Node.Brush
                    If txtText.Enabled = True Then
                        Item.Text = txtText.Text
                    End If
                    If rbsingle.Checked = True Then
                        Item.baseshape = MindFusion.Diagramming.ArrowHead.None
                    Else
                        ' "Double" copies the reference link's head shape to every selected link's
                        ' base end.
                        Item.baseshape = Node.headshape
                    End If
                    If cboxShadow.Checked = False Then
                        Item.ShadowOffsetX = 0
                        Item.ShadowOffsetY = 0
                        Item.ShadowColor = Color.Transparent
                    Else
                        Item.ShadowColor = ColorPicker3.Color
                        Item.ShadowOffsetX = 1
                        Item.ShadowOffsetY = 1
                    End If
                Next
            Case 1
                'Container
                Node.Pen = New MindFusion.Drawing.Pen(New MindFusion.Drawing.SolidBrush(ColorPicker4.Color), ComboBox2.Text)
                If cboxGradient.Checked Then
                    ' The stored gradient uses a 30-degree angle, while the Panel1 preview uses 2
                    ' degrees.
                    Node.Brush = New MindFusion.Drawing.LinearGradientBrush(ColorPicker1.Color, ColorPicker2.Color, 30.0F)
                Else
                    Node.Brush = New MindFusion.Drawing.SolidBrush(ColorPicker1.Color)
                End If
                If cboxShadow.Checked Then
                    Node.ShadowOffsetX = 1
                    Node.ShadowOffsetY = 1
                    Node.ShadowColor = ColorPicker3.Color
                Else
                    Node.ShadowOffsetX = 0
                    Node.ShadowOffsetY = 0
                    Node.ShadowColor = Color.Transparent
                End If
                Node.caption = txtText.Text
            Case 2
                'Nodes
                For Each n2 In d.Selection.Nodes
                    n2.Pen = New MindFusion.Drawing.Pen(New MindFusion.Drawing.SolidBrush(ColorPicker4.Color), ComboBox2.Text)
                    If cboxGradient.Checked Then
                        n2.Brush = New MindFusion.Drawing.LinearGradientBrush(ColorPicker1.Color, ColorPicker2.Color, 30.0F)
                    Else
                        n2.Brush = New MindFusion.Drawing.SolidBrush(ColorPicker1.Color)
                    End If
                    If cboxShadow.Checked Then
                        n2.ShadowOffsetX = 1
                        n2.ShadowOffsetY = 1
                        n2.ShadowColor = ColorPicker3.Color
                    Else
                        n2.ShadowOffsetX = 0
                        n2.ShadowOffsetY = 0
                        n2.ShadowColor = Color.Transparent
                    End If
                Next
                If txtText.Enabled = True Then
                    Node.text = txtText.Text
                End If
        End Select
    End Sub

    Private Sub ColorPicker3_ColorChanged(ByVal sender As Object, ByVal e As [System].EventArgs) Handles ColorPicker3.ColorChanged
        Panel2.Refresh()
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ColorDialog1.ShowDialog()
        ColorPicker1.Color = ColorDialog1.Color
    End Sub
End Class
