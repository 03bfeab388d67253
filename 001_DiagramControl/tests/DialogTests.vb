Imports DiagramControl

''' <summary>
''' Opens frmDescription through ShapeTagData.Edit_Attributes and answers it from a timer, because
''' the form runs modally inside that call.
''' </summary>
Public Class DialogTests
    <Fact>
    Sub Object_attributes_OK_takes_name_description_and_typed_rows()
        Dim tag As New ShapeTagData("Webserver")
        WhenShown(Of frmDescription)(
            Sub(f)
                f.txtName.Text = "Web 1"
                f.txtDescription.Text = "DMZ"
                f.TabControl1.SelectedTab = f.TabPage3
                ' Pumping messages after switching to the database tab lets its grid appear before
                ' a cell of its new row is edited.
                Application.DoEvents()
                f.c1db.CurrentCell = f.c1db.Rows(f.c1db.NewRowIndex).Cells(1)
                f.c1db.BeginEdit(True)
                f.c1db.EditingControl.Text = "ORA1"
                ' Marking the cell dirty and then ending the edit commits ORA1 into DBName of the
                ' first row.
                f.c1db.NotifyCurrentCellDirty(True)
                f.c1db.EndEdit()
                f.btnOK.PerformClick()
            End Sub)
        ' OK returns the new name and stores both the name and the description.
        Assert.Equal("Web 1", tag.Edit_Attributes())
        Assert.Equal("Web 1", tag.Name)
        Assert.Equal("DMZ", tag.Description)
        Assert.Equal("ORA1", tag.DB.Rows(0)("DBName"))
    End Sub

    <Fact>
    Sub Object_attributes_Abbruch_keeps_name_and_description()
        Dim tag As New ShapeTagData("Webserver") With {.Description = "alt"}
        WhenShown(Of frmDescription)(
            Sub(f)
                f.txtName.Text = "Web 1"
                f.txtDescription.Text = "neu"
                f.btnCancel.PerformClick()
            End Sub)
        ' Abbruch returns the old name and leaves the name and the description as they were.
        Assert.Equal("Webserver", tag.Edit_Attributes())
        Assert.Equal("Webserver", tag.Name)
        Assert.Equal("alt", tag.Description)
    End Sub
End Class

Public Class DoubleClickTests
    <Fact>
    Sub Double_click_on_a_component_edits_its_attributes_and_renames_the_node()
        Dim c = NewControl()
        Dim node = Drop(c, Component(c, 0), 50, 50)
        Click(c.DiagramView1, 100, 100)
        WhenShown(Of frmDescription)(
            Sub(f)
                f.txtName.Text = "Web 2"
                f.btnOK.PerformClick()
            End Sub)
        ' A left double-click at 100,100 lands on the node and opens the attributes form. The name
        ' entered there also becomes the node's text.
        Raise(c.DiagramView1, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 100, 100, 0))
        Assert.Equal("Web 2", node.Text)
        Assert.Equal("Web 2", CType(node.Tag, ShapeTagData).Name)
        Close(c)
    End Sub
End Class
