Imports MindFusion.Diagramming

''' <summary>
''' Checks editor setup, the component tree read from Icons/komponenten.xml, dragging from the tree,
''' background choice and connector settings.
''' </summary>
Public Class EditorTests
    <Fact>
    Sub Init_Diagram_sets_up_tree_connectors_library_and_background()
        Dim c = NewControl()
        ' Init_Diagram creates three root categories, the first holding a non-empty nested group.
        ' The 48-pixel image list matches the other list's count, and 17 connectors are listed.
        Assert.Equal({"Infrastruktur", "Software", "Integration"}, c.TreeObjekte.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
        Assert.True(c.TreeObjekte.Nodes(0).Nodes(0).Nodes.Count > 0)
        Assert.Equal(New Size(48, 48), c.ImageList2.ImageSize)
        Assert.Equal(c.ImageList1.Images.Count, c.ImageList2.Images.Count)
        Assert.Equal(17, CType(Field(c, "_connectorList"), ListBox).Items.Count)
        Assert.Contains(c.ShapeListBox1.Shapes, Function(s) s.DisplayName = "Textbox")
        Assert.Contains("Background_Image2.png", c.ToolStripComboBox1.Items.Cast(Of String))
        ' The default background is 700 pixels high, and the fresh diagram is empty and clean.
        Assert.Equal(700, c.Diagram1.BackgroundImage.Height)
        Assert.Equal(0, c.Diagram1.Nodes.Count)
        Assert.False(c.Diagram1.Dirty)
        Close(c)
    End Sub

    <Fact>
    Sub Tree_rows_hang_under_their_own_parent_and_a_missing_icon_drops_only_its_row()
        ' The shipped XML beside the entry assembly is replaced for this test and written back in
        ' Finally, whether or not an assertion fails.
        Dim xml = IO.Path.Combine(IO.Path.GetDirectoryName(Reflection.Assembly.GetEntryAssembly().Location), "Icons", "komponenten.xml")
        Dim shipped = IO.File.ReadAllText(xml)
        Dim row = Function(key As Integer, parent As Integer, name As String, icon As String, type As String) _
            $"<Komponente><Key>{key}</Key><Parentid>{parent}</Parentid><Bezeichnung>{name}</Bezeichnung><Icon>{icon}</Icon><Type>{type}</Type></Komponente>"
        Try
            ' The rows are Infrastruktur 1 with Server 11, and Software 2 with Applikation 21.
            ' Applikation is the parent of Alt 211, whose icon is Fehlt.ico, and of Neu 212.
            IO.File.WriteAllText(xml, "<Komponenten>" & row(1, 0, "Infrastruktur", "Ordner.ico", "") & row(11, 1, "Server", "Server.ico", "Server") &
                                 row(2, 0, "Software", "", "") & row(21, 2, "Applikation", "Applikation.ico", "Applikation") &
                                 row(211, 21, "Alt", "Fehlt.ico", "Applikation") & row(212, 21, "Neu", "Applikation.ico", "Applikation") & "</Komponenten>")
            Dim tree As New TreeView, small As New ImageList, large As New ImageList
            ' Loading shows exactly one error message, which Errors closes and counts. Applikation
            ' is still the only child of Software, Alt and Neu hang under it in file order, and
            ' both image lists stay the same length.
            Assert.Equal(1, Errors(Sub() Call New Global.DiagramControl.IconHelper().Load_Treeview(tree, small, large)))
            Assert.Equal("Applikation", tree.Nodes(1).Nodes.Cast(Of TreeNode).Single().Text)
            Assert.Equal({"Alt", "Neu"}, tree.Nodes(1).Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
            Assert.Equal(small.Images.Count, large.Images.Count)
        Finally
            IO.File.WriteAllText(xml, shipped)
        End Try
    End Sub

    <Fact>
    Sub Component_dragged_from_the_tree_becomes_a_node_with_icon_name_and_guid_and_a_category_does_not_drag()
        Dim c = NewControl()
        Dim tree = c.TreeObjekte
        Dim target = c.DiagramView1.PointToScreen(New Point(300, 200))
        Dim category = tree.Nodes(0)
        ' A real mouse drag starting 5,8 inside the category's row creates no node, because a
        ' category does not drag.
        MouseDrag(tree.PointToScreen(New Point(category.Bounds.X + 5, category.Bounds.Y + 8)), target)
        Assert.Equal(0, c.Diagram1.Nodes.Count)
        Dim component = tree.Nodes(0).Nodes(0).Nodes(1)
        MouseDrag(tree.PointToScreen(New Point(component.Bounds.X + 5, component.Bounds.Y + 8)), target)
        ' Dragging a component selects it and drops one node. The node has the component's text, a
        ' 48-pixel-wide image and a GUID shared by its hyperlink, shape Id and tag, and the
        ' diagram becomes dirty.
        Assert.Same(component, tree.SelectedNode)
        Dim node = CType(c.Diagram1.Nodes.Single(), ShapeNode)
        Assert.Equal(component.Text, node.Text)
        Assert.Equal(48, node.Image.Width)
        Assert.True(Guid.TryParse(node.HyperLink, Nothing))
        Assert.Equal(node.HyperLink, node.Shape.Id)
        Assert.Equal(node.HyperLink, CType(node.Tag, Global.DiagramControl.ShapeTagData).Guid)
        Assert.True(c.Diagram1.Dirty)
        Close(c)
    End Sub

    <Fact>
    Sub Background_choice_loads_the_file_and_stops_drawing()
        Dim c = NewControl()
        ' Choosing Background_Image3.png loads a 1400 by 900 image. Clicking the combo box then
        ' sets the view to do nothing on mouse input.
        c.ToolStripComboBox1.SelectedItem = "Background_Image3.png"
        Assert.Equal(New Size(1400, 900), c.Diagram1.BackgroundImage.Size)
        c.ToolStripComboBox1.PerformClick()
        Assert.Equal(Behavior.DoNothing, c.DiagramView1.Behavior)
        Close(c)
    End Sub

    <Fact>
    Sub Connector_list_and_style_set_new_links_and_draw_previews()
        Dim c = NewControl()
        Dim list = CType(Field(c, "_connectorList"), ListBox)
        ' Index 13 gives new links a rhombus head. Type index 2 makes them cascading with three
        ' segments.
        list.SelectedIndex = 13
        Assert.Equal(ArrowHead.Rhombus, c.Diagram1.LinkHeadShape)
        CType(Field(c, "_connectorTypeCombo"), ComboBox).SelectedIndex = 2
        Assert.Equal(LinkStyle.Cascading, c.Diagram1.LinkStyle)
        Assert.Equal(3S, c.Diagram1.LinkSegments)
        Using bmp As New Bitmap(170, 32), g = Graphics.FromImage(bmp)
            ' Item 1 is drawn onto a 170 by 32 bitmap. More than 5 of the 576 pixels in x 3..26, y
            ' 4..27 with brightness under 0.5 show that a preview was painted.
            Raise(list, "OnDrawItem", New DrawItemEventArgs(g, list.Font, New Rectangle(0, 0, 170, 32), 1, DrawItemState.None))
            Dim dark = 0
            For x = 3 To 26
                For y = 4 To 27
                    If bmp.GetPixel(x, y).GetBrightness() < 0.5 Then dark += 1
                Next
            Next
            Assert.True(dark > 5, "the preview shows the link and its head")
        End Using
        Close(c)
    End Sub
End Class
