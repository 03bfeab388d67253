Imports DiagramControl
Imports MindFusion.Diagramming

''' <summary>
''' Saves and loads through the database named by DIAGRAM_CONNECTION, then reads the tables directly
''' with Query to check what the control stored.
''' </summary>
Public Class DatabaseTests
    ''' <summary>
    ''' Fills a node's tag with a name, a description and one row in each of its four tables, all
    ''' built from name so that loaded values can be traced back to the node.
    ''' </summary>
    Private Shared Sub Describe(node As ShapeNode, name As String)
        Dim tag = CType(node.Tag, ShapeTagData)
        tag.Name = name
        tag.Description = name & " Beschreibung"
        ' The leading Nothing leaves the first column of each row to its default value.
        tag.DB.Rows.Add(Nothing, name & "-DB", "Datenbank")
        tag.Appl.Rows.Add(Nothing, name & "-App", "Applikation")
        tag.Virt.Rows.Add(Nothing, name & "-Srv", "Server")
        tag.SST.Rows.Add(Nothing, name & "-SST", "Schnittstelle", "REST")
    End Sub

    <Fact>
    Sub Save_stores_diagram_snapshot_and_objects_and_a_new_control_loads_them_back()
        Dim nr = NewApplikationNr()
        Dim c = NewControl(nr)
        c.TempFilePath = LowerCaseFolder()
        Describe(Drop(c, Component(c, 0), 150, 120), "Web")
        Dim second = Drop(c, Component(c, 1), 400, 300)
        Describe(second, "App")
        ' ToolStripButton1 saves the diagram, after which it is no longer dirty.
        c.ToolStripButton1.PerformClick()
        Assert.False(c.Diagram1.Dirty)
        Dim row = Query("select * from ApplikationArchitektur where applikationnr = @p0", nr).Rows(0)
        ' Column 1 holds the diagram as UTF-8 XML, possibly behind a byte order mark. Column 2
        ' holds a JPEG snapshot, which starts with FF D8.
        Assert.StartsWith("<", Text.Encoding.UTF8.GetString(CType(row(1), Byte())).TrimStart(ChrW(&HFEFF)))
        Assert.Equal({&HFFS, &HD8S}, CType(row(2), Byte()).Take(2).Select(Function(b) CShort(b)).ToArray())
        ' Objects come back ordered by name, so App precedes Web and Rows(1) below is Web.
        ' Mutierer is the 42 that NewControl sets as Mitarbeiternr.
        Dim objects = Query("select * from ApplikationArchitekturObject where applikationnr = @p0 and imageno = 1 order by Name", nr)
        Assert.Equal({"App", "Web"}, objects.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Name"))).ToArray())
        Assert.All(objects.Rows.Cast(Of DataRow), Sub(r) Assert.Equal(42, CInt(r("Mutierer"))))
        Dim webGuid = CStr(objects.Rows(1)("Guid"))
        Assert.Equal("Web-DB", Query("select Datenbank from ApplikationArchitekturObjectdb where guid = @p0", webGuid).Rows(0)(0))
        Assert.Equal("Web-SST", Query("select SST from ApplikationArchitekturObjectSST where guid = @p0", webGuid).Rows(0)(0))

        ' After the second node is removed and the diagram saved again, only Web's object row is
        ' left and its database row is not duplicated.
        c.Diagram1.Nodes.Remove(second)
        c.ToolStripButton1.PerformClick()
        Assert.Equal(1, Query("select * from ApplikationArchitekturObject where applikationnr = @p0", nr).Rows.Count)
        Assert.Equal(1, Query("select * from ApplikationArchitekturObjectdb where guid = @p0", webGuid).Rows.Count)
        Close(c)

        ' A fresh control opened for the same number loads the single node with all its tag
        ' details. The column names read here are those of the loaded tables.
        Dim reopened = NewControl(nr)
        Assert.Equal(1, reopened.Diagram1.Nodes.Count)
        Dim tag = CType(reopened.Diagram1.Nodes(0).Tag, ShapeTagData)
        Assert.Equal("Web", tag.Name)
        Assert.Equal("Web Beschreibung", tag.Description)
        Assert.Equal("Web-DB", tag.DB.Rows(0)("dbname"))
        Assert.Equal("Web-App", tag.Appl.Rows(0)("Applikation"))
        Assert.Equal("Web-Srv", tag.Virt.Rows(0)("Applikation"))
        Assert.Equal("REST", tag.SST.Rows(0)("SSTType"))
        ' Loading checks ToolStripButton9 and ToolStripButton8 and leaves the diagram clean.
        Assert.True(reopened.ToolStripButton9.Checked AndAlso reopened.ToolStripButton8.Checked)
        Assert.False(reopened.Diagram1.Dirty)
        ' Switching to an unused number empties the canvas without marking it dirty.
        reopened.ApplikationNr = NewApplikationNr()
        Assert.Equal(0, reopened.Diagram1.Nodes.Count)
        Assert.False(reopened.Diagram1.Dirty)
        Close(reopened)
    End Sub

    <Fact>
    Sub Switching_variant_offers_unsaved_edits_for_saving()
        Dim nr = NewApplikationNr()
        Dim c = NewControl(nr)
        ' Edits made after ToolStripButton10 are stored as image 2 when Button1 of the prompt is
        ' pressed on switching with ToolStripButton11.
        c.ToolStripButton10.PerformClick()
        Drop(c, Component(c, 0), 150, 120)
        WhenShown(Of frmMsgBox)(Sub(f) f.Button1.PerformClick())
        c.ToolStripButton11.PerformClick()
        Assert.Equal(0, c.Diagram1.Nodes.Count)
        Assert.Equal(1, Query("select * from ApplikationArchitekturObject where applikationnr = @p0 and imageno = 2", nr).Rows.Count)
        Drop(c, Component(c, 1), 150, 120)
        ' Answering Button2 discards the new node: switching back reloads the one saved node, and
        ' column 5 of the architecture row stays null.
        WhenShown(Of frmMsgBox)(Sub(f) f.Button2.PerformClick())
        c.ToolStripButton10.PerformClick()
        Assert.Equal(1, c.Diagram1.Nodes.Count)
        Assert.True(Query("select * from ApplikationArchitektur where applikationnr = @p0", nr).Rows(0).IsNull(5))

        Dim asked = False
        ' With FormReadOnly set, switching must not prompt. The DoEvents call gives the timer a
        ' chance to fire if a prompt had appeared.
        c.FormReadOnly = True
        Drop(c, Component(c, 1), 300, 120)
        WhenShown(Of frmMsgBox)(Sub(f)
                                    asked = True
                                    f.Button2.PerformClick()
                                End Sub)
        c.ToolStripButton12.PerformClick()
        Application.DoEvents()
        Assert.False(asked)
        Close(c)
    End Sub

    <Fact>
    Sub Public_database_calls_store_and_return_the_architecture_file()
        Dim nr = NewApplikationNr()
        Dim c = NewControl()
        ' With a pool of one connection and a two-second timeout, the Open below fails if
        ' Get_Architekturfile kept the only pooled connection.
        c.ConnectionString &= ";Max Pool Size=1;Connect Timeout=2"
        ' A number with no stored architecture yields an empty string.
        Assert.Equal("", c.Get_Architekturfile(nr))
        Using pooled As New SqlClient.SqlConnection(c.ConnectionString)
            pooled.Open()
        End Using
        IO.File.WriteAllText("j23.xml", "<erste/>")
        c.Save_Architekturfile(nr, "j23.xml")
        IO.File.WriteAllText("j23.xml", "<zweite/>")
        ' The second save replaces the content of the first, as the read-back shows.
        c.Save_Architekturfile(nr, "j23.xml")
        IO.File.WriteAllBytes("j23.jpg", {1, 2, 3})
        c.Save_ImageFile(nr, "j23.jpg")
        ' Given a file name, Get_Architekturfile writes the stored XML to that file and returns
        ' the name.
        Dim path = c.Get_Architekturfile(nr, "j23-back.xml")
        Assert.Equal("j23-back.xml", path)
        Assert.Equal("<zweite/>", IO.File.ReadAllText(path))
        Dim row = Query("select * from ApplikationArchitektur where applikationnr = @p0", nr).Rows(0)
        ' The three image bytes come back followed by a trailing zero.
        Assert.Equal(New Byte() {1, 2, 3, 0}, CType(row(2), Byte()))
        Close(c)
    End Sub
End Class

''' <summary>
''' Round-trips a drawn shape, a container and a link, with their properties, through saving and
''' reloading.
''' </summary>
Public Class FileRoundTripTests
    <Fact>
    Sub Saved_diagram_loads_back_with_its_nodes_links_and_properties()
        Dim nr = NewApplikationNr()
        Dim c = NewControl(nr)
        ' Connector entry 16 gives new links a triangle head, which is checked after the reload.
        CType(Field(c, "_connectorList"), ListBox).SelectedIndex = 16
        c.ToolStripButton5.PerformClick()
        DragMouse(c.DiagramView1, 150, 150, 50, 50)
        c.ToolStripButton7.PerformClick()
        DragMouse(c.DiagramView1, 450, 200, 300, 50)
        c.ToolStripButton6.PerformClick()
        ' The link is dragged from inside the shape to inside the container, so the shape becomes
        ' its origin.
        DragMouse(c.DiagramView1, 100, 100, 400, 120)
        Dim shape = CType(c.Diagram1.Nodes(0), ShapeNode)
        shape.Brush = New MindFusion.Drawing.LinearGradientBrush(Color.Yellow, Color.Green, 30)
        shape.Text = "Box"
        shape.TextFormat.Alignment = StringAlignment.Far
        CType(c.Diagram1.Nodes(1), ContainerNode).Caption = "Zone"
        c.Diagram1.Links(0).Text = "Daten"
        c.ToolStripButton1.PerformClick()
        Close(c)

        Dim back = NewControl(nr)
        Assert.Equal(2, back.Diagram1.Nodes.Count)
        Dim shapeBack = CType(back.Diagram1.Nodes(0), ShapeNode)
        Assert.Equal("Box", shapeBack.Text)
        Assert.Equal(StringAlignment.Far, shapeBack.TextFormat.Alignment)
        Assert.Equal(Color.Green.ToArgb(), CType(shapeBack.Brush, MindFusion.Drawing.LinearGradientBrush).LinearColors(1).ToArgb())
        ' The bounds must match exactly, not only after rounding.
        Assert.Equal(shape.Bounds, shapeBack.Bounds)
        Assert.Equal("Zone", CType(back.Diagram1.Nodes(1), ContainerNode).Caption)
        Dim link = back.Diagram1.Links.Single()
        Assert.Equal(ArrowHead.Triangle, link.HeadShape)
        Assert.Equal("Daten", link.Text)
        Assert.Same(shapeBack, link.Origin)
        Close(back)
    End Sub
End Class
