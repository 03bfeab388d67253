Imports DiagramControl
Imports MindFusion.Diagramming

''' <summary>
''' Drives the diagram control the way a user would, through tool buttons, menu items, raised mouse
''' and key events and the real Shift key, and checks z-order, alignment, clipboard, nudging, export
''' and pasting an image.
''' </summary>
Public Class ArrangeTests
    ''' <summary>
    ''' Draws one shape per box, then presses ToolStripButton8, and returns every node in the
    ''' diagram in diagram order, not only the ones drawn here.
    ''' </summary>
    Private Shared Function Shapes(c As Global.DiagramControl.DiagramControl, ParamArray boxes As Rectangle()) As ShapeNode()
        c.ToolStripButton5.PerformClick()
        For Each b In boxes
            ' Each drag starts at the box's bottom-right corner, passes its midpoint and ends at
            ' the top-left corner, so the drag spans the box with its corners in reverse order.
            DragMouse(c.DiagramView1, b.Right, b.Bottom, b.Left, b.Top)
        Next
        c.ToolStripButton8.PerformClick()
        Return c.Diagram1.Nodes.Cast(Of ShapeNode).ToArray()
    End Function

    <Fact>
    Sub Vordergrund_and_Hintergrund_change_which_node_is_on_top()
        Dim c = NewControl()
        Dim n = Shapes(c, New Rectangle(50, 50, 100, 100), New Rectangle(100, 100, 100, 100))
        ' The boxes overlap on 100..150 in both axes. The point 60,60 hits only the first box, so
        ' that box alone is selected and brought to the front.
        Click(c.DiagramView1, 60, 60)
        c.InDenVordergrundToolStripMenuItem.PerformClick()
        ' 125,125 lies in the overlap, so the node hit there shows which one is on top. It is the
        ' raised node first, and the other one after the raised node is sent back.
        Click(c.DiagramView1, 125, 125)
        Assert.Same(n(0), c.Diagram1.Selection.Nodes.Single())
        c.InDenHintergrundToolStripMenuItem.PerformClick()
        Click(c.DiagramView1, 125, 125)
        Assert.Same(n(1), c.Diagram1.Selection.Nodes.Single())
        Close(c)
    End Sub

    <Fact>
    Sub Selected_nodes_align_to_the_last_selected_one()
        Dim c = NewControl()
        ' A container is added from 600,300 to 750,450. The clicks below select first shape,
        ' container, second shape, third shape in that order, making the third shape, n(3), the
        ' last selected and the reference.
        Dim drawn = Shapes(c, New Rectangle(50, 60, 100, 80), New Rectangle(250, 120, 60, 40), New Rectangle(400, 200, 80, 100))
        c.ToolStripButton7.PerformClick()
        DragMouse(c.DiagramView1, 600, 300, 750, 450)
        c.ToolStripButton8.PerformClick()
        Dim n As DiagramNode() = {drawn(0), c.Diagram1.Nodes(3), drawn(1), drawn(2)}
        Click(c.DiagramView1, 100, 100)
        WithShift(c, Sub()
                         Click(c.DiagramView1, 740, 440)
                         Click(c.DiagramView1, 280, 140)
                         Click(c.DiagramView1, 440, 250)
                     End Sub)
        c.ObenToolStripMenuItem.PerformClick()
        ' With precision 3, the node's double edge is compared, to three decimals, with the
        ' reference edge rounded to an integer.
        Assert.All(n, Sub(x) Assert.Equal(CInt(n(3).Bounds.Top), x.Bounds.Top, 3))
        c.LinksToolStripMenuItem1.PerformClick()
        Assert.All(n, Sub(x) Assert.Equal(CInt(n(3).Bounds.Left), x.Bounds.Left, 3))
        ' The reference edge is read before the click, so every node, n(3) included, is held to
        ' the same value.
        Dim right = CInt(n(3).Bounds.Right)
        c.RechtsToolStripMenuItem.PerformClick()
        Assert.All(n, Sub(x) Assert.Equal(right, x.Bounds.Right, 3))
        Dim bottom = CInt(n(3).Bounds.Bottom)
        c.UntenToolStripMenuItem.PerformClick()
        Assert.All(n, Sub(x) Assert.Equal(bottom, x.Bounds.Bottom, 3))
        Close(c)
    End Sub

    <Fact>
    Sub Copy_and_paste_through_menu_items_and_keys()
        Dim c = NewControl()
        Dim original = Drop(c, Component(c, 0), 50, 50)
        Click(c.DiagramView1, 100, 100)
        c.KopierenToolStripMenuItem.PerformClick()
        ' The pasted copy is the only selected node afterwards and sits 10 units to the right of
        ' the original.
        c.EinfügenToolStripMenuItem.PerformClick()
        Assert.Equal(2, c.Diagram1.Nodes.Count)
        Dim pasted = CType(c.Diagram1.Selection.Nodes.Single(), ShapeNode)
        Assert.NotSame(original, pasted)
        Assert.Equal(original.Text, pasted.Text)
        Assert.Equal(original.Bounds.X + 10, pasted.Bounds.X, 3)
        ' Shortcuts are handled on key up. The plain V press below also pastes, which takes the
        ' count from 3 to 4.
        Raise(c.DiagramView1, "OnKeyUp", New KeyEventArgs(Keys.Control Or Keys.C))
        Raise(c.DiagramView1, "OnKeyUp", New KeyEventArgs(Keys.Control Or Keys.V))
        Assert.Equal(3, c.Diagram1.Nodes.Count)
        Raise(c.DiagramView1, "OnKeyUp", New KeyEventArgs(Keys.V))
        Assert.Equal(4, c.Diagram1.Nodes.Count)
        c.CopyToolStripMenuItem.PerformClick()
        c.PasteToolStripMenuItem.PerformClick()
        Assert.Equal(5, c.Diagram1.Nodes.Count)
        ' Clicking empty canvas clears the selection. With plain text on the clipboard, paste must
        ' add no node.
        Click(c.DiagramView1, 900, 600)
        Clipboard.SetText("kein Diagramm")
        c.PasteToolStripMenuItem.PerformClick()
        Assert.Equal(5, c.Diagram1.Nodes.Count)
        Close(c)
    End Sub

    <Fact>
    Sub Arrow_keys_nudge_the_selected_node_by_one_unit()
        Dim c = NewControl()
        Dim node = Drop(c, Component(c, 0), 50, 50)
        Click(c.DiagramView1, 100, 100)
        Dim start = New Point(CInt(node.Bounds.Left), CInt(node.Bounds.Top))
        ' Each arrow key moves the selected node one unit. Left and Up undo the earlier Right and
        ' Down, and Ctrl+Left leaves the position unchanged.
        Raise(c.DiagramView1, "OnKeyUp", New KeyEventArgs(Keys.Right))
        Assert.Equal(start.X + 1, node.Bounds.Left, 3)
        Raise(c.DiagramView1, "OnKeyUp", New KeyEventArgs(Keys.Down))
        Assert.Equal(start.Y + 1, node.Bounds.Top, 3)
        Raise(c.DiagramView1, "OnKeyUp", New KeyEventArgs(Keys.Left))
        Raise(c.DiagramView1, "OnKeyUp", New KeyEventArgs(Keys.Up))
        Assert.Equal(start, New Point(CInt(node.Bounds.Left), CInt(node.Bounds.Top)))
        Raise(c.DiagramView1, "OnKeyUp", New KeyEventArgs(Keys.Control Or Keys.Left))
        Assert.Equal(start.X, node.Bounds.Left, 3)
        Close(c)
    End Sub

    ''' <summary>Types name into the file dialog's file name box, if given, and presses button.</summary>
    Private Shared Sub Answer(dialog As Form, name As String, button As String)
        ' The file name box is the first drop-down-style ComboBox. An empty name leaves its text
        ' untouched, as the Cancel case needs.
        If name <> "" Then dialog.Controls.OfType(Of ComboBox)().First(Function(b) b.DropDownStyle = ComboBoxStyle.DropDown).Text = name
        Press(dialog, button)
    End Sub

    <Fact>
    Sub Export_writes_the_diagram_as_BMP_JPG_or_PNG()
        Dim c = NewControl()
        Drop(c, Component(c, 0), 50, 50)
        Dim folder = LowerCaseFolder()
        ' Expected leading bytes: a BMP starts with BM, a JPEG with FF D8 and a PNG with 89 50.
        For Each export In {New With {.Name = folder & "plan.bmp", .Magic = New Byte() {&H42, &H4D}},
                            New With {.Name = folder & "plan.jpg", .Magic = New Byte() {&HFF, &HD8}},
                            New With {.Name = folder & "plan.png", .Magic = New Byte() {&H89, &H50}}}
            ' Deleting the file first means a file left by an earlier run can't satisfy the check.
            IO.File.Delete(export.Name)
            ' The answer is queued before the click because the save dialog runs modally inside
            ' that click.
            WhenShown(Of Form)(Sub(f) Answer(f, export.Name, "Save"))
            c.ToolStripButton4.PerformClick()
            Assert.Equal(export.Magic, IO.File.ReadAllBytes(export.Name).Take(2).ToArray())
        Next
        IO.File.Delete(folder & "plan.png")
        ' Cancelling the dialog must write no file.
        WhenShown(Of Form)(Sub(f) Answer(f, "", "Cancel"))
        c.ToolStripButton4.PerformClick()
        Assert.False(IO.File.Exists(folder & "plan.png"))
        Close(c)
    End Sub

    <Fact>
    Sub New_object_from_the_clipboard_image()
        Dim c = NewControl()
        Clipboard.SetImage(New Bitmap(40, 30))
        ' The last mouse position decides where the pasted node goes: its location is the client
        ' point 200,150 converted to document coordinates.
        Raise(c.DiagramView1, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 200, 150, 0))
        c.ToolStripButton17.PerformClick()
        Dim node = CType(c.Diagram1.Nodes.Single(), ShapeNode)
        ' Mono's X11 clipboard carries no bitmaps, so the image arrives only where the platform hands it over.
        If Clipboard.GetImage() IsNot Nothing Then Assert.Equal(New Size(40, 30), node.Image.Size)
        Assert.Equal("Pasted Object", node.Text)
        ' The node's hyperlink carries the Guid held in its tag.
        Assert.Equal(CType(node.Tag, ShapeTagData).Guid, node.HyperLink)
        Assert.Equal(MindFusion.Drawing.ImageAlign.TopCenter, node.ImageAlign)
        Assert.Equal(c.DiagramView1.ClientToDoc(New Point(200, 150)), node.Bounds.Location)
        Close(c)
    End Sub
End Class
