Imports MindFusion.Diagramming

Public Class ViewTests
    ''' <summary>
    ''' Checks the view's Behavior and that, of the five mode buttons, only checkedButton is
    ''' checked, which makes them act as one group.
    ''' </summary>
    Private Shared Sub AssertMode(c As Global.DiagramControl.DiagramControl, checkedButton As ToolStripButton, mode As Behavior)
        Assert.Equal(mode, c.DiagramView1.Behavior)
        For Each b In {c.ToolStripButton5, c.ToolStripButton6, c.ToolStripButton7, c.ToolStripButton8, c.ToolStripButton18}
            Assert.Equal(b Is checkedButton, b.Checked)
        Next
    End Sub

    <Fact>
    Sub Drawing_modes_form_one_group_and_create_shapes_containers_and_links()
        Dim c = NewControl()
        Dim view = c.DiagramView1
        ' Each menu item must set the same mode and button as its toolbar twin;
        ' VerbinderToolStripMenuItem leads to DrawContainers and ToolStripButton7.
        c.ShapesToolStripMenuItem.PerformClick()
        AssertMode(c, c.ToolStripButton5, Behavior.DrawShapes)
        DragMouse(view, 50, 50, 150, 150)
        Assert.IsType(Of ShapeNode)(c.Diagram1.Nodes(0))
        c.VerbinderToolStripMenuItem.PerformClick()
        AssertMode(c, c.ToolStripButton7, Behavior.DrawContainers)
        DragMouse(view, 300, 50, 450, 200)
        Assert.IsType(Of ContainerNode)(c.Diagram1.Nodes(1))
        c.LinksToolStripMenuItem.PerformClick()
        AssertMode(c, c.ToolStripButton6, Behavior.DrawLinks)
        ' The drag starts inside the shape (50..150) and ends inside the container (300..450 by
        ' 50..200), so the link runs from Nodes(0) to Nodes(1).
        DragMouse(view, 100, 100, 400, 120)
        Assert.Same(c.Diagram1.Nodes(0), c.Diagram1.Links(0).Origin)
        Assert.Same(c.Diagram1.Nodes(1), c.Diagram1.Links(0).Destination)
        c.KeineAktionToolStripMenuItem.PerformClick()
        AssertMode(c, c.ToolStripButton18, Behavior.DoNothing)
        ' In DoNothing a drag on empty space adds nothing, so only the shape and the container
        ' remain.
        DragMouse(view, 500, 300, 600, 400)
        Assert.Equal(2, c.Diagram1.Nodes.Count)
        c.AuswahlToolStripMenuItem.PerformClick()
        AssertMode(c, c.ToolStripButton8, Behavior.Modify)
        c.ToolStripButton5.PerformClick()
        AssertMode(c, c.ToolStripButton5, Behavior.DrawShapes)
        Close(c)
    End Sub

    <Fact>
    Sub Shape_from_the_Symbole_tab_becomes_a_node_and_a_Textbox_gets_text_without_fill()
        Dim c = NewControl()
        c.Navigator.SelectedIndex = 1
        Dim textbox = c.ShapeListBox1.Shapes.First(Function(s) s.DisplayName = "Textbox")
        ' DragEventArgs carries screen coordinates, so the client point is converted first; key
        ' state 1 is the left mouse button.
        Dim screen = c.DiagramView1.PointToScreen(New Point(200, 200))
        Dim enter As New DragEventArgs(New DataObject(textbox), 1, screen.X, screen.Y, DragDropEffects.Copy, DragDropEffects.None)
        Raise(c.DiagramView1, "OnDragEnter", enter)
        ' The enter handler must turn the offered effect None into Copy for this shape.
        Assert.Equal(DragDropEffects.Copy, enter.Effect)
        Raise(c.DiagramView1, "OnDragDrop", New DragEventArgs(New DataObject(textbox), 1, screen.X, screen.Y, DragDropEffects.Copy, DragDropEffects.Copy))
        Dim node = CType(c.Diagram1.Nodes.Single(), ShapeNode)
        Assert.Same(textbox, node.Shape)
        Assert.Equal("Textbox", node.Text)
        ' Transparent set on the node is how the Textbox shows without fill.
        Assert.True(node.Transparent)
        Close(c)
    End Sub

    <Fact>
    Sub Click_selects_link_container_shape_or_component_and_shift_click_adds()
        Dim c = NewControl()
        Dim view = c.DiagramView1
        ' Creation order makes the component Nodes(0), the shape Nodes(1) and the container
        ' Nodes(2); the link is drawn from the component to the shape.
        Dim tagged = Drop(c, Component(c, 0), 50, 50)
        c.ToolStripButton5.PerformClick()
        DragMouse(view, 300, 50, 400, 150)
        c.ToolStripButton7.PerformClick()
        DragMouse(view, 500, 50, 650, 200)
        c.ToolStripButton6.PerformClick()
        DragMouse(view, 100, 100, 350, 100)
        c.ToolStripButton8.PerformClick()
        Click(view, 100, 100)
        ' NodeType gives 3 for the component, 2 for the shape at 350,100, 1 for the container at
        ' 640,190 and 0 for the link at 230,99, one pixel above its drag line.
        Assert.Equal(3, NodeType(c))
        Assert.Same(tagged, c.Diagram1.Selection.Nodes.Single())
        Click(view, 350, 100)
        Assert.Equal(2, NodeType(c))
        Click(view, 640, 190)
        Assert.Equal(1, NodeType(c))
        Click(view, 230, 99)
        Assert.Equal(0, NodeType(c))
        Assert.Same(c.Diagram1.Links(0), c.Diagram1.Selection.Links.Single())
        Click(view, 100, 100)
        Dim enabled = c.Diagram1.Nodes(1).EnabledHandles
        ' Shift-click adds the shape to the selection, and its EnabledHandles gains the 512 bit on
        ' top of its earlier value.
        WithShift(c, Sub() Click(view, 350, 100))
        Assert.Equal(2, c.Diagram1.Selection.Nodes.Count)
        Assert.Equal(enabled Or 512, c.Diagram1.Nodes(1).EnabledHandles)
        Close(c)
    End Sub

    <Fact>
    Sub Zoom_buttons_change_the_scale()
        Dim c = NewControl()
        ' Mapping one fixed client point to the document measures the scale: a smaller X means
        ' zoomed in, and one ToolStripButton2 step exactly undoes one ToolStripButton3 step.
        Dim before = c.DiagramView1.ClientToDoc(New Point(300, 300))
        c.ToolStripButton3.PerformClick()
        Assert.True(c.DiagramView1.ClientToDoc(New Point(300, 300)).X < before.X)
        c.ToolStripButton2.PerformClick()
        Assert.Equal(before, c.DiagramView1.ClientToDoc(New Point(300, 300)))
        c.ToolStripButton2.PerformClick()
        Assert.True(c.DiagramView1.ClientToDoc(New Point(300, 300)).X > before.X)
        Close(c)
    End Sub

    <Fact>
    Sub Context_menu_items_follow_the_selection_and_Shift_suppresses_it()
        Dim c = NewControl()
        Dim view = c.DiagramView1
        Drop(c, Component(c, 0), 50, 50)
        Drop(c, Component(c, 1), 300, 50)
        c.ToolStripButton5.PerformClick()
        DragMouse(view, 550, 50, 650, 150)
        c.ToolStripButton8.PerformClick()
        Click(view, 100, 100)
        Dim opening As New ComponentModel.CancelEventArgs
        ' With one component selected, Eigenschaften stays enabled, Ausrichten disabled, both
        ' component items shown and the opening not cancelled.
        Raise(c.ContextMenuStrip1, "OnOpening", opening)
        Assert.True(c.EigenschaftenToolStripMenuItem.Enabled)
        Assert.False(c.AusrichtenToolStripMenuItem.Enabled)
        Assert.True(c.DarstellungToolStripMenuItem.Available AndAlso c.BildAusrichungToolStripMenuItem.Available)
        Assert.False(opening.Cancel)
        ' Selecting the plain shape hides both component items.
        Click(view, 600, 100)
        Raise(c.ContextMenuStrip1, "OnOpening", New ComponentModel.CancelEventArgs)
        Assert.False(c.DarstellungToolStripMenuItem.Available OrElse c.BildAusrichungToolStripMenuItem.Available)
        ' The same args are reused, so Cancel turning True shows that holding Shift suppressed the
        ' menu; with two components, Ausrichten is enabled and Eigenschaften is not.
        WithShift(c, Sub()
                         Click(view, 350, 100)
                         Raise(c.ContextMenuStrip1, "OnOpening", opening)
                     End Sub)
        Assert.False(c.EigenschaftenToolStripMenuItem.Enabled)
        Assert.True(c.AusrichtenToolStripMenuItem.Enabled)
        Assert.True(opening.Cancel)
        Close(c)
    End Sub
End Class
