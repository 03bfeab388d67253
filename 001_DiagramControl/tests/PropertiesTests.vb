Imports DiagramControl
Imports MindFusion.Diagramming

Public Class PropertiesTests
    ''' <summary>Two components joined by a link with an arrow head; the link is clicked.</summary>
    Private Shared Function LinkedComponents(c As Global.DiagramControl.DiagramControl) As DiagramLink
        Drop(c, Component(c, 0), 50, 50)
        Drop(c, Component(c, 1), 350, 50)
        ' Index 1 picks the second connector entry before drawing; the list is reached by name
        ' through Field.
        CType(Field(c, "_connectorList"), ListBox).SelectedIndex = 1
        c.ToolStripButton6.PerformClick()
        ' The drag runs from 50 pixels right and down of the first drop point to the same spot on
        ' the second; the click at 250,98 then lands two pixels above that line, between the
        ' nodes.
        DragMouse(c.DiagramView1, 100, 100, 400, 100)
        c.ToolStripButton8.PerformClick()
        Click(c.DiagramView1, 250, 98)
        Return c.Diagram1.Links(0)
    End Function

    <Fact>
    Sub Link_properties_OK_writes_pen_ends_shadow_and_text_and_Abbruch_writes_nothing()
        Dim c = NewControl()
        Dim link = LinkedComponents(c)
        ' The handler is registered before the menu click that opens frmColorDialog, and the
        ' asserts below read what its OK left on the link.
        WhenShown(Of frmColorDialog)(
            Sub(f)
                f.ColorPicker4.Color = Color.Red
                f.ColorPicker1.Color = Color.Yellow
                f.ComboBox2.Text = "3.00"
                f.rbdouble.Checked = True
                f.cboxShadow.Checked = True
                f.ColorPicker3.Color = Color.Blue
                f.txtText.Text = "Daten"
                f.btnOK.PerformClick()
            End Sub)
        c.EigenschaftenToolStripMenuItem.PerformClick()
        ' Colours are compared through ToArgb because Color equality also compares names, so
        ' Color.Red and the same value built from ARGB would differ.
        Assert.Equal(Color.Red.ToArgb(), link.Pen.Color.ToArgb())
        ' The combo text 3.00 becomes a pen width of 3, and rbdouble shows up as an arrow at the
        ' base end.
        Assert.Equal(3.0F, link.Pen.Width)
        Assert.Equal(ArrowHead.Arrow, link.BaseShape)
        Assert.Equal(1.0F, link.ShadowOffsetX)
        Assert.Equal(Color.Blue.ToArgb(), link.ShadowColor.ToArgb())
        Assert.Equal("Daten", link.Text)
        ' Second round: pen colour, end shape and text are changed, then Abbruch must leave every
        ' value as the first OK set it.
        WhenShown(Of frmColorDialog)(
            Sub(f)
                f.ColorPicker4.Color = Color.Green
                f.rbsingle.Checked = True
                f.txtText.Text = "anders"
                f.btnAbbruch.PerformClick()
            End Sub)
        c.EigenschaftenToolStripMenuItem.PerformClick()
        Assert.Equal(Color.Red.ToArgb(), link.Pen.Color.ToArgb())
        Assert.Equal(ArrowHead.Arrow, link.BaseShape)
        Assert.Equal("Daten", link.Text)
        ' OK with no field touched keeps the pen red and gives the yellow fill from the first
        ' round, so the Abbruch edits never come back.
        WhenShown(Of frmColorDialog)(Sub(f) f.btnOK.PerformClick())
        c.EigenschaftenToolStripMenuItem.PerformClick()
        Assert.Equal(Color.Yellow.ToArgb(), CType(link.Brush, MindFusion.Drawing.SolidBrush).Color.ToArgb())
        Assert.Equal(Color.Red.ToArgb(), link.Pen.Color.ToArgb())
        Close(c)
    End Sub

    <Fact>
    Sub Container_and_shape_properties_write_fill_gradient_shadow_and_text_Escape_writes_nothing()
        Dim c = NewControl()
        Dim view = c.DiagramView1
        c.ToolStripButton7.PerformClick()
        DragMouse(view, 300, 50, 450, 200)
        c.ToolStripButton5.PerformClick()
        DragMouse(view, 50, 50, 150, 150)
        c.ToolStripButton8.PerformClick()
        ' The container was drawn first, so it is Nodes(0) and the shape Nodes(1).
        Dim container = CType(c.Diagram1.Nodes(0), ContainerNode)
        Dim shape = CType(c.Diagram1.Nodes(1), ShapeNode)
        ' 440,190 lies inside the container's 300..450 by 50..200 drag box and outside the shape's
        ' box.
        Click(view, 440, 190)
        WhenShown(Of frmColorDialog)(
            Sub(f)
                f.cboxGradient.Checked = True
                f.ColorPicker1.Color = Color.Yellow
                f.ColorPicker2.Color = Color.Green
                f.cboxShadow.Checked = True
                f.txtText.Text = "Zone"
                f.btnOK.PerformClick()
            End Sub)
        c.EigenschaftenToolStripMenuItem.PerformClick()
        ' With the gradient box ticked, ColorPicker1 and ColorPicker2 become the two gradient
        ' colours, in that order.
        Dim gradient = Assert.IsType(Of MindFusion.Drawing.LinearGradientBrush)(container.Brush)
        Assert.Equal({Color.Yellow.ToArgb(), Color.Green.ToArgb()}, gradient.LinearColors.Select(Function(x) x.ToArgb()).ToArray())
        Assert.Equal(1.0F, container.ShadowOffsetX)
        ' A container's text lands in Caption rather than Text.
        Assert.Equal("Zone", container.Caption)

        Click(view, 100, 100)
        WhenShown(Of frmColorDialog)(
            Sub(f)
                f.ColorPicker1.Color = Color.Red
                f.txtText.Text = "Box"
                ' Escape is raised through the text box's protected OnKeyDown; afterwards the
                ' shape must not carry the typed text.
                Raise(f.txtText, "OnKeyDown", New KeyEventArgs(Keys.Escape))
            End Sub)
        c.EigenschaftenToolStripMenuItem.PerformClick()
        Assert.NotEqual("Box", shape.Text)
        WhenShown(Of frmColorDialog)(
            Sub(f)
                f.ColorPicker1.Color = Color.Red
                f.txtText.Text = "Box"
                f.btnOK.PerformClick()
            End Sub)
        c.EigenschaftenToolStripMenuItem.PerformClick()
        ' Without the gradient box the fill is a solid brush of ColorPicker1's colour.
        Assert.Equal(Color.Red.ToArgb(), Assert.IsType(Of MindFusion.Drawing.SolidBrush)(shape.Brush).Color.ToArgb())
        Assert.Equal("Box", shape.Text)
        Close(c)
    End Sub

    <Fact>
    Sub Darstellung_of_a_component_is_copied_to_the_other_selected_nodes()
        Dim c = NewControl()
        Dim first = Drop(c, Component(c, 0), 50, 50)
        Dim second = Drop(c, Component(c, 1), 350, 50)
        c.ToolStripButton7.PerformClick()
        DragMouse(c.DiagramView1, 600, 50, 750, 200)
        c.ToolStripButton8.PerformClick()
        ' The two dropped components are Nodes(0) and Nodes(1), so the container drawn after them
        ' is Nodes(2).
        Dim container = CType(c.Diagram1.Nodes(2), ContainerNode)
        Click(c.DiagramView1, 100, 100)
        ' Shift keeps the first component selected while 740,190 adds the container and 400,100
        ' the second component.
        WithShift(c, Sub()
                         Click(c.DiagramView1, 740, 190)
                         Click(c.DiagramView1, 400, 100)
                     End Sub)
        Assert.Equal(3, c.Diagram1.Selection.Nodes.Count)
        WhenShown(Of frmColorDialog)(
            Sub(f)
                f.cboxGradient.Checked = True
                f.ColorPicker1.Color = Color.Yellow
                f.ColorPicker2.Color = Color.Green
                f.cboxShadow.Checked = True
                f.ColorPicker3.Color = Color.Gray
                f.btnOK.PerformClick()
            End Sub)
        ' The copy onto a mix of components and a container must give 0 from Errors, and each node
        ' then carries the dialog's second gradient colour, shadow offset and shadow colour.
        Assert.Equal(0, Errors(Sub() c.DarstellungToolStripMenuItem.PerformClick()))
        For Each node As DiagramNode In {first, second, container}
            Assert.Equal(Color.Green.ToArgb(), Assert.IsType(Of MindFusion.Drawing.LinearGradientBrush)(node.Brush).LinearColors(1).ToArgb())
            Assert.Equal(1.0F, node.ShadowOffsetY)
            Assert.Equal(Color.Gray.ToArgb(), node.ShadowColor.ToArgb())
        Next
        Close(c)
    End Sub

    ''' <summary>Picks font and colour in the shown font dialog and presses button.</summary>
    Private Shared Sub Choose(c As Global.DiagramControl.DiagramControl, dialog As Form, font As Font, color As Color, button As String)
        ' The values are set on FontDialog1 while its window is up, so the button pressed decides
        ' whether the caller takes them.
        c.FontDialog1.Font = font
        c.FontDialog1.Color = color
        Press(dialog, button)
    End Sub

    <Fact>
    Sub Font_and_colour_go_to_the_clicked_link_or_to_all_selected_nodes()
        Dim c = NewControl()
        Dim link = LinkedComponents(c)
        WhenShown(Of Form)(Sub(f) Choose(c, f, New Font(FontFamily.GenericSerif, 14), Color.Red, "OK"))
        ' The clicked link from LinkedComponents is the target of ToolStripButton13's font and
        ' colour.
        c.ToolStripButton13.PerformClick()
        Assert.Equal(14, link.Font.Size)
        Assert.Equal(Color.Red.ToArgb(), link.TextColor.ToArgb())
        ' Selecting both components makes them the target; the later Cancel run with 20 pt green
        ' must leave them at 9 pt blue.
        Click(c.DiagramView1, 100, 100)
        WithShift(c, Sub() Click(c.DiagramView1, 400, 100))
        WhenShown(Of Form)(Sub(f) Choose(c, f, New Font(FontFamily.GenericSansSerif, 9), Color.Blue, "OK"))
        c.SchriftartToolStripMenuItem.PerformClick()
        WhenShown(Of Form)(Sub(f) Choose(c, f, New Font(FontFamily.GenericMonospace, 20), Color.Green, "Cancel"))
        c.SchriftartToolStripMenuItem.PerformClick()
        ' The loop casts each node to ShapeNode, so it also requires both components to be
        ' ShapeNodes.
        For Each node As ShapeNode In c.Diagram1.Nodes
            Assert.Equal(9, node.Font.Size)
            Assert.Equal(Color.Blue.ToArgb(), node.TextColor.ToArgb())
        Next
        Close(c)
    End Sub

    <Fact>
    Sub Text_and_image_alignment_of_the_selected_node()
        Dim c = NewControl()
        Dim node = Drop(c, Component(c, 0), 50, 50)
        Click(c.DiagramView1, 100, 100)
        ' Buttons 14, 16 and 15 set the text alignment to Near, Far and Center.
        c.ToolStripButton14.PerformClick()
        Assert.Equal(StringAlignment.Near, node.TextFormat.Alignment)
        c.ToolStripButton16.PerformClick()
        Assert.Equal(StringAlignment.Far, node.TextFormat.Alignment)
        c.ToolStripButton15.PerformClick()
        Assert.Equal(StringAlignment.Center, node.TextFormat.Alignment)
        ' items and aligns pair by index: clicking items(i) must set ImageAlign to aligns(i), so
        ' BottomToolStripMenuItem means BottomLeft.
        Dim items = {c.AngepasstToolStripMenuItem, c.GestrecktToolStripMenuItem, c.MitteLinksToolStripMenuItem, c.MitteRechtsToolStripMenuItem,
                     c.ObenLinksToolStripMenuItem, c.ObenRechtsToolStripMenuItem, c.ObenZentriertToolStripMenuItem, c.BottomToolStripMenuItem,
                     c.UntenRechtsToolStripMenuItem, c.BottomCenterToolStripMenuItem, c.ZentriertToolStripMenuItem}
        Dim aligns = {MindFusion.Drawing.ImageAlign.Fit, MindFusion.Drawing.ImageAlign.Stretch, MindFusion.Drawing.ImageAlign.MiddleLeft,
                      MindFusion.Drawing.ImageAlign.MiddleRight, MindFusion.Drawing.ImageAlign.TopLeft, MindFusion.Drawing.ImageAlign.TopRight,
                      MindFusion.Drawing.ImageAlign.TopCenter, MindFusion.Drawing.ImageAlign.BottomLeft, MindFusion.Drawing.ImageAlign.BottomRight,
                      MindFusion.Drawing.ImageAlign.BottomCenter, MindFusion.Drawing.ImageAlign.Center}
        For i = 0 To items.Length - 1
            items(i).PerformClick()
            Assert.Equal(aligns(i), node.ImageAlign)
        Next
        Close(c)
    End Sub
End Class
