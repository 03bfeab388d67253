' Handles the diagram's drag-and-drop, click, selection and menu events, and saves and reloads
' architecture objects. Dropping a tree item creates a shape node with a ShapeTagData tag. The
' tag's guid is copied into the node's HyperLink and its shape Id, and Load_Data later matches
' database rows to nodes through that HyperLink. Selection and link-click handlers record the
' current item in TmpNode and its kind in NodeType. The double-click and properties-menu handlers
' read these to choose between the colour dialog and the tag's attribute editor. Save_All writes
' the diagram file, then a JPEG snapshot, then the per-object rows, with Save_Data calling four
' child-table savers for each node.
Partial Public Class DiagramControl
    Inherits System.Windows.Forms.UserControl

    ' 0=Link, 1=Container, 2=SHape


    Private Function New_ObjectShape() As MindFusion.Diagramming.Shape
        ' Outline of the object shape: a closed square over the full 0 to 100 frame, drawn as four
        ' lines in order so each ends where the next starts.
        Dim myLayoutOut(3) As MindFusion.Diagramming.ElementTemplate
        myLayoutOut(0) = New MindFusion.Diagramming.LineTemplate(0, 0, 100, 0)
        myLayoutOut(1) = New MindFusion.Diagramming.LineTemplate(100, 0, 100, 100)
        myLayoutOut(2) = New MindFusion.Diagramming.LineTemplate(100, 100, 0, 100)
        myLayoutOut(3) = New MindFusion.Diagramming.LineTemplate(0, 100, 0, 0)

        ' The second rectangle spans x 5 to 95 and y 71 to 95, the lower quarter of the frame. It
        ' is passed as the third constructor array, the shape's text area, so node text sits in a
        ' band below the image, which DragDrop aligns top centre.
        Dim myLayoutIn(3) As MindFusion.Diagramming.ElementTemplate
        myLayoutIn(0) = New MindFusion.Diagramming.LineTemplate(5, 71, 95, 71)
        myLayoutIn(1) = New MindFusion.Diagramming.LineTemplate(95, 71, 95, 95)
        myLayoutIn(2) = New MindFusion.Diagramming.LineTemplate(95, 95, 5, 95)
        myLayoutIn(3) = New MindFusion.Diagramming.LineTemplate(5, 95, 5, 71)

        ' DragDrop overwrites this id with the node's guid right after assigning the shape;
        ' Load_Data assigns a fresh shape without doing so.
        Dim myShape As New MindFusion.Diagramming.Shape(myLayoutOut, New MindFusion.Diagramming.ElementTemplate() {}, myLayoutIn, Drawing2D.FillMode.Winding, "123123")
        Return myShape
    End Function
    Private Function New_Line() As MindFusion.Diagramming.Shape

        ' A flat band 100 wide and 2 high, closed in four segments; it has no text area, so
        ' Nothing is passed for that array.
        Dim Layout(3) As MindFusion.Diagramming.ElementTemplate
        Layout(0) = New MindFusion.Diagramming.LineTemplate(0, 0, 100, 0)
        Layout(1) = New MindFusion.Diagramming.LineTemplate(100, 0, 100, 2)
        Layout(2) = New MindFusion.Diagramming.LineTemplate(100, 2, 0, 2)
        Layout(3) = New MindFusion.Diagramming.LineTemplate(0, 2, 0, 0)
        Dim myShape As New MindFusion.Diagramming.Shape(Layout, New MindFusion.Diagramming.ElementTemplate() {}, Nothing, Drawing2D.FillMode.Winding, "test")
        Return myShape
    End Function


    Private Sub DiagramView1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles DiagramView1.DragDrop
        ' Drops are ignored while Navigator.SelectedIndex is 1.
        If Navigator.SelectedIndex = 1 Then Exit Sub
        Dim newNode As MindFusion.Diagramming.ShapeNode
        ' DragEventArgs gives screen coordinates, so the point is turned into view client
        ' coordinates and then into document units before the node is moved there.
        Dim pt2 As Drawing.Point = New Drawing.Point(e.X, e.Y)
        Dim pta As Drawing.Point = DiagramView1.PointToClient(pt2)
        Dim PosInDoc As Drawing.PointF = DiagramView1.ClientToDoc(pta)

        newNode = New MindFusion.Diagramming.ShapeNode(Me.Diagram1)
        Diagram1.Nodes.Add(newNode)


        ' The picture comes from ImageList2 at the selected tree node's SelectedImageIndex, so a
        ' drop needs a selected node in TreeObjekte; with none, SelectedNode is Nothing and this
        ' line throws after the node has already been added.
        newNode.Image = ImageList2.Images(TreeObjekte.SelectedNode.SelectedImageIndex)
        newNode.ImageAlign = MindFusion.Drawing.ImageAlign.TopCenter

        ' The tag is built from the tree node's text. Its Guid is copied to HyperLink, which
        ' Load_Data compares with stored rows, and to the shape Id, while its Name becomes the
        ' label.
        newNode.Tag = New ShapeTagData(TreeObjekte.SelectedNode.Text)
        Dim newTag As ShapeTagData = newNode.Tag
        newNode.HyperLink = newTag.Guid
        newNode.Text = newTag.Name
        newNode.Shape = New_ObjectShape()
        newNode.Shape.Id = newTag.Guid


        ' A white fill and a zero-offset, transparent shadow give the new node a flat look.
        newNode.Brush = New MindFusion.Drawing.SolidBrush(Color.White)
        newNode.ShadowOffsetX = 0
        newNode.ShadowOffsetY = 0
        newNode.ShadowColor = Color.Transparent
        ' Places the new node at the drop point, now in document units.
        newNode.Move(PosInDoc.X, PosInDoc.Y)

    End Sub
    Private Sub Diagram1_LinkClicked(ByVal sender As Object, ByVal e As MindFusion.Diagramming.LinkEventArgs) Handles Diagram1.LinkClicked
        ' Recording the link with NodeType 0 makes the properties handlers open the colour dialog
        ' for a link.
        TmpNode = e.Link
        NodeType = 0
        e.Link.TextStyle = MindFusion.Diagramming.LinkTextStyle.Follow
        ' Holding Shift adds the link to the current link selection; otherwise only links are
        ' cleared first, so selected nodes stay selected.
        If My.Computer.Keyboard.ShiftKeyDown Then
            Diagram1.Selection.Links.Add(e.Link)
        Else
            Diagram1.Selection.Links.Clear()
            Diagram1.Selection.Links.Add(e.Link)
        End If
    End Sub

    Private Sub Diagram1_LinkDeselected(ByVal sender As Object, ByVal e As MindFusion.Diagramming.LinkEventArgs) Handles Diagram1.LinkDeselected
        Node_Selected = False
    End Sub

    Private Sub Diagram1_LinkSelected(ByVal sender As Object, ByVal e As MindFusion.Diagramming.LinkEventArgs) Handles Diagram1.LinkSelected
        Node_Selected = True
    End Sub

    Private Sub Diagram1_NodeClicked(ByVal sender As Object, ByVal e As MindFusion.Diagramming.NodeEventArgs) Handles Diagram1.NodeClicked
        Try
            ' With Shift, e.Node is first cast to ShapeNode; for any other node type the cast
            ' throws, the empty Catch drops it, and the node is neither changed nor added to the
            ' selection.
            If My.Computer.Keyboard.ShiftKeyDown Then
                Dim clickedNode As MindFusion.Diagramming.ShapeNode
                clickedNode = e.Node
                ' Or 512 sets that one handle bit and keeps the rest; NodeSelected clears the same
                ' bit with the mask &HFFFFFDFF, which is every bit except &H200.
                e.Node.EnabledHandles = e.Node.EnabledHandles Or 512
                clickedNode.RotateText = True
                Diagram1.Selection.Nodes.Add(e.Node)
            Else
                ' Without Shift the whole selection, nodes and links, is replaced by this node.
                Diagram1.Selection.Clear()
                Diagram1.Selection.AddItem(e.Node)
            End If
        Catch
        End Try


    End Sub

    Private Sub Diagram1_NodeCreated(ByVal sender As Object, ByVal e As MindFusion.Diagramming.NodeEventArgs) Handles Diagram1.NodeCreated
        Dim ControlNode As MindFusion.Diagramming.WinForms.ControlNode
        ' A new button hosted in a ControlNode is labelled with the diagram's current node count,
        ' for example Button4 when Nodes.Count is 4.
        If TypeOf e.Node Is MindFusion.Diagramming.WinForms.ControlNode Then
            ControlNode = e.Node

            If TypeOf ControlNode.Control Is Button Then
                Dim button As Button
                button = ControlNode.Control
                button.Text = "Button" & Me.Diagram1.Nodes.Count.ToString
            End If
        End If
        Try
            If TypeOf e.Node Is MindFusion.Diagramming.ShapeNode Then
                Dim ShapeNode As MindFusion.Diagramming.ShapeNode
                ShapeNode = e.Node
                ' Shapes whose display name is Textbox get the label Textbox and are made
                ' transparent.
                If ShapeNode.Shape.DisplayName = "Textbox" Then
                    Try


                        ShapeNode.Text = "Textbox"
                        ShapeNode.Transparent = True
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Diagram1_NodeDeselected(ByVal sender As Object, ByVal e As MindFusion.Diagramming.NodeEventArgs) Handles Diagram1.NodeDeselected
        Node_Selected = False
    End Sub

    Private Sub Diagram1_NodeDoubleClicked(ByVal sender As Object, ByVal e As MindFusion.Diagramming.NodeEventArgs) Handles Diagram1.NodeDoubleClicked
        'Zeigt die Eigenschaften an
        Try


            ' Works on TmpNode and NodeType left by the last NodeSelected or LinkClicked, not on
            ' e.Node; kinds 0 to 2 open the colour dialog, and kind 3 edits the tag.
            Dim MyColorDialog As frmColorDialog
            Select Case NodeType
                Case 0, 1, 2
                    MyColorDialog = New frmColorDialog(TmpNode, NodeType, Diagram1)
                    ' DocToClient yields view client coordinates, which are assigned directly as
                    ' the dialog's Top and Left.
                    MyColorDialog.Top = DiagramView1.DocToClient(New Point(e.MousePosition.X, e.MousePosition.Y)).Y
                    MyColorDialog.Left = DiagramView1.DocToClient(New Point(e.MousePosition.X, e.MousePosition.Y)).X
                    MyColorDialog.ShowDialog()
                Case 3
                    ' Edit_Attributes returns the text that becomes the node's new label.
                    Dim tmp As ShapeTagData = TmpNode.tag
                    TmpNode.text = tmp.Edit_Attributes()
            End Select
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Diagram1_NodeSelected(ByVal sender As Object, ByVal e As MindFusion.Diagramming.NodeEventArgs) Handles Diagram1.NodeSelected
        Node_Selected = True
        ' The test needs ToString to contain the type name past its first character, as a
        ' namespace-qualified name does.
        If e.Node.ToString.IndexOf("ContainerNode") > 0 Then
            TmpNode = e.Node
            NodeType = 1
            ' Clears the 512 bit that a Shift-click in NodeClicked may have set, and turns all
            ' other handle bits on.
            e.Node.EnabledHandles = &HFFFFFDFF
        End If
        If e.Node.ToString.IndexOf("ShapeNode") > 0 Then
            TmpNode = e.Node
            Try
                ' Reading shape.id throws when the node has no shape, and the tag assignment
                ' throws when the tag is not a ShapeTagData; either case lands in the Catch as
                ' kind 2.
                Dim strGuid As String = TmpNode.shape.id
                Dim tmpTag As ShapeTagData
                tmpTag = TmpNode.tag
                ' Kind 3 marks a tagged object node dropped from the tree, and kind 2 a plain
                ' drawn shape; the double-click and properties menu route on this value.
                If TmpNode.tag Is Nothing Then
                    NodeType = 2
                Else
                    NodeType = 3
                End If
            Catch ex As Exception
                NodeType = 2
            End Try
        End If
    End Sub

    Private Sub DiagramView1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DiagramView1.MouseMove
        ' Keeps the last pointer position, in view client coordinates, in selectPoint.
        selectPoint.X = e.X
        selectPoint.Y = e.Y
    End Sub
    Private Sub EigenschaftenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EigenschaftenToolStripMenuItem.Click
        Try
            Dim MyColorDialog As frmColorDialog
            Select Case NodeType
                Case 0, 1, 2
                    ' Same routing as the double-click, but the dialog opens at its default
                    ' position.
                    MyColorDialog = New frmColorDialog(TmpNode, NodeType, Diagram1)
                    MyColorDialog.ShowDialog()
                Case 3
                    Dim tmp As ShapeTagData = TmpNode.tag
                    TmpNode.text = tmp.Edit_Attributes()
            End Select
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub InDenHintergrundToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InDenHintergrundToolStripMenuItem.Click
        ' Sends the item last recorded in TmpNode, a node or a link, to the back of the z-order.
        TmpNode.zbottom()
    End Sub

    Private Sub InDenVordergrundToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InDenVordergrundToolStripMenuItem.Click
        TmpNode.ztop()
    End Sub
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click

        ' The selection is cleared here and again inside Save_All before anything is written.
        Diagram1.Selection.Clear()
        Diagram1.Selection.Nodes.Clear()
        Save_All()


    End Sub
    Private Sub Save_All()
        Dim snapshot As Drawing.Image
        Dim bildname As String
        Dim bildbreite As Integer
        Dim bildhoehe As Integer
        ' Both selections are emptied before the XML file is written and the snapshot is rendered.
        Diagram1.Selection.Nodes.Clear()
        Diagram1.Selection.Links.Clear()
        ' The diagram goes to a fixed file name under TempFilePath, which Save_Architekturfile
        ' then stores for ApplikationNr; each save overwrites the previous temporary file.
        Diagram1.SaveToFile(TempFilePath & "Architekturfile.xml")
        Save_Architekturfile(ApplikationNr, TempFilePath & "Architekturfile.xml")

        ' Width and height of the snapshot area are the background size divided by 3.79. A 1000 by
        ' 600 background gives 264 by 158 after Integer rounding. Diagram1.BackgroundImage must be
        ' set, or this throws and nothing after the diagram file is saved.
        bildbreite = Diagram1.BackgroundImage.Width / 3.79
        bildhoehe = Diagram1.BackgroundImage.Height / 3.79
        ' Renders the diagram area starting at (1,1) with the size computed above.
        snapshot = Diagram1.CreateImage(New Rectangle(1, 1, bildbreite, bildhoehe), 100)


        bildname = TempFilePath & "Architekturfile.jpg"
        ' The JPEG goes to a fixed name next to the XML file, and the image is released right
        ' after saving.
        snapshot.Save(bildname, System.Drawing.Imaging.ImageFormat.Jpeg)
        snapshot.Dispose()
        Save_Data()


        Save_ImageFile(ApplikationNr, TempFilePath & "Architekturfile.jpg")

        ' Dirty is cleared only when every step above finished without throwing, since none of
        ' them is inside a Try.
        Diagram1.Dirty = False

    End Sub

    Private Sub Save_Data()
        'Sichert die Daten der Boxen

        Dim cn As New SqlClient.SqlConnection
        ' Loads every object row of this image and application so they can all be replaced.
        ' ImageNo and Str(ApplikationNr) are pasted into the SQL text, and Str gives a leading
        ' space for non-negative numbers.
        Dim da As New SqlClient.SqlDataAdapter("select * from ApplikationArchitekturObject where imageno=" & ImageNo.ToString & " and applikationnr = " & Str(ApplikationNr), cn)
        Dim cmd As New SqlClient.SqlCommandBuilder(da)
        Dim ds As New DataSet
        cn.ConnectionString = ConnectionString
        cn.Open()
        da.Fill(ds, "ArcObject")
        Dim MyRow As DataRow
        Dim nrow As DataRow
        ' Every loaded row is marked deleted; the command builder's DELETE and INSERT commands
        ' apply both kinds of change in the single Update at the end.
        For Each MyRow In ds.Tables(0).Rows()
            MyRow.Delete()
        Next

        For i As Integer = 0 To Diagram1.Nodes.Count - 1
            ' Only shape nodes are saved; links and container nodes get no row.
            If Diagram1.Nodes(i).ToString.IndexOf("ShapeNode") > 0 Then
                Try

                    ' A node without a tag, such as a drawn shape, throws at Tag.Guid below and is
                    ' skipped, so it ends up with no object row.
                    Dim Tag As ShapeTagData = Diagram1.Nodes(i).Tag
                    nrow = ds.Tables(0).NewRow
                    nrow.Item("Applikationnr") = ApplikationNr
                    nrow.Item("Guid") = Tag.Guid
                    nrow.Item("Name") = Tag.Name
                    nrow.Item("Description") = Tag.Description
                    nrow.Item("Erstellt_am") = Now()
                    nrow.Item("Mutiert_am") = Now()
                    nrow.Item("ImageNo") = ImageNo
                    nrow.Item("Mutierer") = Mitarbeiternr
                    ds.Tables(0).Rows.Add(nrow)
                    ' Child tables are written per node right away, each with its own connection,
                    ' before the parent rows go out in the Update below, so a later failure still
                    ' leaves earlier child rows saved.
                    save_db(Tag.DB, Tag.Guid)
                    save_appl(Tag.Appl, Tag.Guid)
                    save_Virt(Tag.Virt, Tag.Guid)
                    save_SST(Tag.SST, Tag.Guid)

                Catch ex As Exception
                    ' Any other failure leaves the object's data partly unsaved, so it is shown.
                    If Diagram1.Nodes(i).Tag IsNot Nothing Then MsgBox(ex.Message)
                End Try
            End If
        Next
        ' Sends the deletions and the rows added above in one call.
        da.Update(ds, "ArcObject")

        ds = Nothing
        da = Nothing
        cn.Close()
        cn = Nothing
    End Sub
    Private Sub save_db(ByRef data As DataTable, ByVal guid As String)
        Dim cn As New SqlClient.SqlConnection
        ' AcceptChanges marks the tag's rows unchanged; they are only read here and copied into
        ' new rows.
        data.AcceptChanges()
        ' The guid is passed as a parameter; If maps a Nothing guid to an empty string for the
        ' query.
        Dim da As New SqlClient.SqlDataAdapter("select * from ApplikationArchitekturObjectdb where guid = @guid", cn)
        da.SelectCommand.Parameters.AddWithValue("@guid", If(guid, String.Empty))
        Dim cmd As New SqlClient.SqlCommandBuilder(da)
        Dim ds As New DataSet
        cn.ConnectionString = ConnectionString
        cn.Open()
        da.Fill(ds, "ArcObjectdb")
        Dim MyRow As DataRow
        Dim nrow As DataRow
        ' Rows for this guid are deleted and rebuilt from the tag's table. Unlike the other three
        ' savers there is no early exit, so an empty table removes all stored database rows of the
        ' object.
        For Each MyRow In ds.Tables(0).Rows()
            MyRow.Delete()
        Next
        For Each MyRow In data.Rows()
            nrow = ds.Tables(0).NewRow
            nrow.Item("Guid") = guid
            ' DBName and Description in the tag's table map to Datenbank and Beschreibung in the
            ' stored row.
            nrow.Item("Datenbank") = MyRow.Item("DBName")
            nrow.Item("Beschreibung") = MyRow.Item("Description")
            ds.Tables(0).Rows.Add(nrow)
        Next
        da.Update(ds, "Arcobjectdb")
        ds = Nothing
        da = Nothing
        cn.Close()
        cn = Nothing
    End Sub
    Private Sub save_appl(ByRef data As DataTable, ByVal guid As String)
        ' With no rows, the stored application rows for this guid are left as they are rather than
        ' deleted.
        If data.Rows.Count < 1 Then Exit Sub
        data.AcceptChanges()
        Dim cn As New SqlClient.SqlConnection
        Dim da As New SqlClient.SqlDataAdapter("select * from ApplikationArchitekturObjectAppl where guid = @guid", cn)
        da.SelectCommand.Parameters.AddWithValue("@guid", If(guid, String.Empty))
        Dim cmd As New SqlClient.SqlCommandBuilder(da)
        Dim ds As New DataSet
        cn.ConnectionString = ConnectionString
        cn.Open()
        da.Fill(ds, "ArcObjectappl")
        Dim MyRow As DataRow
        Dim nrow As DataRow
        ' Same replace pattern as save_db: every stored row of the guid is deleted, one row per
        ' tag row is inserted, and both go out in one Update.
        For Each MyRow In ds.Tables(0).Rows()
            MyRow.Delete()
        Next
        For Each MyRow In data.Rows()
            nrow = ds.Tables(0).NewRow
            nrow.Item("Guid") = guid
            nrow.Item("Applikation") = MyRow.Item("Applikation")
            nrow.Item("Beschreibung") = MyRow.Item("Description")
            ds.Tables(0).Rows.Add(nrow)
        Next
        da.Update(ds, "Arcobjectappl")
        ds = Nothing
        da = Nothing
        cn.Close()
        cn = Nothing
    End Sub
    Private Sub save_Virt(ByRef data As DataTable, ByVal guid As String)
        ' An empty tag table leaves stored rows untouched; Virt rows use the same Applikation and
        ' Description columns as save_appl.
        If data.Rows.Count < 1 Then Exit Sub
        data.AcceptChanges()
        Dim cn As New SqlClient.SqlConnection
        Dim da As New SqlClient.SqlDataAdapter("select * from ApplikationArchitekturObjectVirt where guid = @guid", cn)
        da.SelectCommand.Parameters.AddWithValue("@guid", If(guid, String.Empty))
        Dim cmd As New SqlClient.SqlCommandBuilder(da)
        Dim ds As New DataSet
        cn.ConnectionString = ConnectionString
        cn.Open()
        da.Fill(ds, "ArcObjectVirt")
        Dim MyRow As DataRow
        Dim nrow As DataRow
        For Each MyRow In ds.Tables(0).Rows()
            MyRow.Delete()
        Next
        For Each MyRow In data.Rows()
            nrow = ds.Tables(0).NewRow
            nrow.Item("Guid") = guid
            nrow.Item("Applikation") = MyRow.Item("Applikation")
            nrow.Item("Beschreibung") = MyRow.Item("Description")
            ds.Tables(0).Rows.Add(nrow)
        Next
        da.Update(ds, "ArcobjectVirt")
        ds = Nothing
        da = Nothing
        cn.Close()
        cn = Nothing
    End Sub
    Private Sub save_SST(ByRef data As DataTable, ByVal guid As String)
        ' As in save_appl, an empty tag table leaves the stored SST rows of the guid untouched.
        If data.Rows.Count < 1 Then Exit Sub
        data.AcceptChanges()
        Dim cn As New SqlClient.SqlConnection
        Dim da As New SqlClient.SqlDataAdapter("select * from ApplikationArchitekturObjectSST where guid = @guid", cn)
        da.SelectCommand.Parameters.AddWithValue("@guid", If(guid, String.Empty))
        Dim cmd As New SqlClient.SqlCommandBuilder(da)
        Dim ds As New DataSet
        cn.ConnectionString = ConnectionString
        cn.Open()
        da.Fill(ds, "ArcObjectsst")
        Dim MyRow As DataRow
        Dim nrow As DataRow
        For Each MyRow In ds.Tables(0).Rows()
            MyRow.Delete()
        Next
        For Each MyRow In data.Rows()
            nrow = ds.Tables(0).NewRow
            nrow.Item("Guid") = guid
            ' Besides the name and description, SST rows also carry SSTType.
            nrow.Item("SST") = MyRow.Item("SST")
            nrow.Item("Beschreibung") = MyRow.Item("Description")
            nrow.Item("SSTType") = MyRow.Item("SSTType")
            ds.Tables(0).Rows.Add(nrow)
        Next
        da.Update(ds, "ArcobjectSST")
        ds = Nothing
        da = Nothing
        cn.Close()
        cn = Nothing
    End Sub
    Private Sub Load_Data()
        'Lädt die Daten der Boxen

        Dim cn As New SqlClient.SqlConnection
        ' Same selection as Save_Data, but here the adapter only reads.
        Dim da As New SqlClient.SqlDataAdapter("select * from ApplikationArchitekturObject where imageno=" & ImageNo & " and applikationnr = " & Str(ApplikationNr), cn)
        Dim cmd As New SqlClient.SqlCommandBuilder(da)
        Dim ds As New DataSet
        cn.ConnectionString = ConnectionString
        cn.Open()
        da.Fill(ds, "ArcObject")
        Dim MyRow As DataRow

        For i As Integer = 0 To Diagram1.Nodes.Count - 1
            ' Rows are matched by guid against the node's HyperLink, which DragDrop and this loop
            ' set to the guid.
            If Diagram1.Nodes(i).ToString.IndexOf("ShapeNode") > 0 Then
                Try

                    Dim tmpNode2 As MindFusion.Diagramming.ShapeNode = Diagram1.Nodes(i)
                    For Each MyRow In ds.Tables(0).Rows()
                        If MyRow.Item("guid") = tmpNode2.HyperLink Then
                            ' A new tag replaces any existing one; it starts from the node's text
                            ' and is then filled from the row and the four child tables.
                            Dim Tag As New ShapeTagData(tmpNode2.Text)

                            Tag.Guid = MyRow.Item("Guid")
                            ' Name is assigned as is, so a DBNull throws and the catch shows it and
                            ' skips this node. Description goes through ToString, which turns DBNull
                            ' into an empty string.
                            Tag.Name = MyRow.Item("Name")
                            Tag.Description = MyRow.Item("Description").ToString
                            Load_db(Tag.DB, Tag.Guid)
                            Load_appl(Tag.Appl, Tag.Guid)
                            Load_Virt(Tag.Virt, Tag.Guid)
                            Load_SST(Tag.SST, Tag.Guid)
                            Diagram1.Nodes(i).Tag = Tag
                            ' Resets the node to the object shape and stores the guid in HyperLink
                            ' again.
                            tmpNode2.Shape = New_ObjectShape()
                            tmpNode2.HyperLink = Tag.Guid
                            ' Only the first row with a matching guid is used; nodes without a
                            ' matching row keep their current tag.
                            Exit For
                        End If
                    Next
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If
        Next
        ds = Nothing
        da = Nothing
        cn.Close()
        cn = Nothing

    End Sub
End Class
