' Holds the database, toolbar, diagram-switching, formatting and context-menu handlers of the
' diagram user control. Four loaders read one row set each by guid into a DataTable handed back
' through ByRef. The save and read routines move raw file bytes to and from the
' ApplikationArchitektur table, and ImageNo picks which of four diagram slots they use. The
' diagram buttons set ImageNo, reload the diagram through Get_Architekturfile and then Load_Data.
' TmpNode and NodeType carry the current node into the formatting and keyboard handlers.
Imports System.Data.SqlClient
Imports System.IO
Imports MindFusion.Diagramming

Partial Public Class DiagramControl
    Inherits System.Windows.Forms.UserControl

#Region "Properties"

#End Region

#Region "Load Arc-Data for DiagramList"
    ''' <summary>
    ''' Fills a fresh DataSet with the rows whose guid matches, then hands a detached copy of the
    ''' first table back through data, replacing whatever table the caller passed. A Nothing guid is
    ''' sent as an empty string, so the parameter always has a value. No Try is used, so connection
    ''' or query errors reach the caller.
    ''' </summary>
    Private Sub Load_db(ByRef data As DataTable, ByVal guid As String)
        Dim sqlConnection1 As New SqlConnection
        Dim adp As New SqlDataAdapter("select guid, datenbank as dbname, beschreibung as description from ApplikationArchitekturObjectdb where guid = @guid", sqlConnection1)
        adp.SelectCommand.Parameters.AddWithValue("@guid", If(guid, ""))
        Dim cb As New SqlCommandBuilder(adp)
        Dim ds As New DataSet
        sqlConnection1.ConnectionString = ConnectionString
        sqlConnection1.Open()
        adp.Fill(ds, "ArcObjectdb")
        data = ds.Tables(0).Copy
        ds = Nothing
        adp = Nothing
        sqlConnection1.Close()
        sqlConnection1 = Nothing
    End Sub
    ''' <summary>
    ''' Same pattern as Load_db for the ApplikationArchitekturObjectAppl table; the beschreibung
    ''' column comes back renamed to description.
    ''' </summary>
    Private Sub Load_appl(ByRef data As DataTable, ByVal guid As String)
        Dim sqlConnection1 As New SqlConnection
        Dim adp As New SqlDataAdapter("select guid, applikation, beschreibung as description from ApplikationArchitekturObjectAppl where guid = @guid", sqlConnection1)
        adp.SelectCommand.Parameters.AddWithValue("@guid", If(guid, ""))
        Dim cb As New SqlCommandBuilder(adp)
        Dim ds As New DataSet
        sqlConnection1.ConnectionString = ConnectionString
        sqlConnection1.Open()
        adp.Fill(ds, "ArcObjectappl")
        data = ds.Tables(0).Copy
        ds = Nothing
        adp = Nothing
        sqlConnection1.Close()
        sqlConnection1 = Nothing
    End Sub
    ''' <summary>
    ''' Same pattern as Load_appl, reading ApplikationArchitekturObjectVirt with the same column
    ''' names, so callers can treat both tables alike.
    ''' </summary>
    Private Sub Load_Virt(ByRef data As DataTable, ByVal guid As String)
        Dim sqlConnection1 As New SqlConnection
        Dim adp As New SqlDataAdapter("select guid, applikation, beschreibung as description from ApplikationArchitekturObjectVirt where guid = @guid", sqlConnection1)
        adp.SelectCommand.Parameters.AddWithValue("@guid", If(guid, ""))
        Dim cb As New SqlCommandBuilder(adp)
        Dim ds As New DataSet
        sqlConnection1.ConnectionString = ConnectionString
        sqlConnection1.Open()
        adp.Fill(ds, "ArcObjectVirt")
        data = ds.Tables(0).Copy
        ds = Nothing
        adp = Nothing
        sqlConnection1.Close()
        sqlConnection1 = Nothing
    End Sub
    ''' <summary>
    ''' Same pattern for ApplikationArchitekturObjectsst; its result also carries the ssttype
    ''' column.
    ''' </summary>
    Private Sub Load_SST(ByRef data As DataTable, ByVal guid As String)
        Dim sqlConnection1 As New SqlConnection
        Dim adp As New SqlDataAdapter("select guid, sst, beschreibung as description, ssttype from ApplikationArchitekturObjectsst where guid = @guid", sqlConnection1)
        adp.SelectCommand.Parameters.AddWithValue("@guid", If(guid, ""))
        Dim cb As New SqlCommandBuilder(adp)
        Dim ds As New DataSet
        sqlConnection1.ConnectionString = ConnectionString
        sqlConnection1.Open()
        adp.Fill(ds, "ArcObjectsst")
        data = ds.Tables(0).Copy
        ds = Nothing
        adp = Nothing
        sqlConnection1.Close()
        sqlConnection1 = Nothing
    End Sub
#End Region

#Region "Save Image and XML-Inhalt in Datenbank"
    ''' <summary>
    ''' Writes the bytes of iFilename into the image column of the current slot. Column 0 is
    ''' applikationnr and slot ImageNo n uses column 2n, so ImageNo 3 writes column 6. If no row
    ''' exists for the number, one is inserted; otherwise the first row is updated. False is
    ''' returned only from the Catch.
    ''' </summary>
    Public Function Save_ImageFile(ByVal Applikationnr As Integer, ByVal iFilename As String)
        Dim cb As SqlCommandBuilder
        Dim sqlConnection1 As SqlConnection
        Dim adp As SqlDataAdapter
        Dim ds As DataSet
        Dim dr As DataRow
        Dim myStream As Byte()
        sqlConnection1 = New SqlConnection
        adp = New SqlDataAdapter("select * from ApplikationArchitektur where applikationnr = " & Str(Applikationnr), sqlConnection1)
        cb = New SqlCommandBuilder(adp)
        ds = New DataSet
        ' The file is read before the Try, so a missing or locked file raises to the caller and
        ' the database is never touched.
        Dim fs As New FileStream(iFilename, FileMode.OpenOrCreate, FileAccess.Read)
        ' ReDim takes an upper bound, so the array holds fs.Length + 1 bytes and the last byte
        ' stays zero.
        ReDim myStream(fs.Length)
        fs.Read(myStream, 0, fs.Length())
        fs.Close()
        Try
            sqlConnection1.ConnectionString = ConnectionString
            sqlConnection1.Open()
            adp.Fill(ds, "RptFile")
            If ds.Tables(0).Rows.Count = 0 Then
                dr = ds.Tables(0).NewRow
                dr(0) = Applikationnr
                ' With no Case Else, an ImageNo outside 1 to 4 inserts a row holding only
                ' applikationnr.
                Select Case ImageNo
                    Case 1
                        dr(2) = myStream
                    Case 2
                        dr(4) = myStream
                    Case 3
                        dr(6) = myStream
                    Case 4
                        dr(8) = myStream
                End Select
                ds.Tables(0).Rows.Add(dr)
                adp.Update(ds, "RptFile")
            Else
                dr = ds.Tables(0).Rows(0)
                ' An ImageNo outside 1 to 4 leaves the row unchanged, and the Update that follows
                ' then has nothing to write.
                Select Case ImageNo
                    Case 1
                        dr(2) = myStream
                    Case 2
                        dr(4) = myStream
                    Case 3
                        dr(6) = myStream
                    Case 4
                        dr(8) = myStream
                End Select
                adp.Update(ds, "RptFile")
            End If
        Catch e As Exception
            MsgBox(e.Message)
            sqlConnection1.Close()
            Return (False)
        End Try
        fs = Nothing
        cb = Nothing
        ds = Nothing
        adp = Nothing
        sqlConnection1.Close()
        sqlConnection1 = Nothing
    End Function
    ''' <summary>
    ''' Mirror of Save_ImageFile for the diagram file itself: slot ImageNo n goes to column 2n - 1,
    ''' so ImageNo 1 writes column 1 and ImageNo 4 writes column 7. This places each slot's diagram
    ''' file just before its image column.
    ''' </summary>
    Public Function Save_Architekturfile(ByVal Applikationnr As Integer, ByVal iFilename As String)
        Dim cb As SqlCommandBuilder
        Dim sqlConnection1 As SqlConnection
        Dim adp As SqlDataAdapter
        Dim ds As DataSet
        Dim dr As DataRow
        Dim myStream As Byte()
        sqlConnection1 = New SqlConnection
        adp = New SqlDataAdapter("select * from ApplikationArchitektur where  applikationnr = " & Str(Applikationnr), sqlConnection1)
        cb = New SqlCommandBuilder(adp)
        ds = New DataSet
        ' As in Save_ImageFile, the array is one byte longer than the file. Get_Architekturfile
        ' writes UBound bytes, which for arrays stored here is exactly the original file length.
        Dim fs As New FileStream(iFilename, FileMode.OpenOrCreate, FileAccess.Read)
        ReDim myStream(fs.Length)
        fs.Read(myStream, 0, fs.Length())
        fs.Close()
        Try
            sqlConnection1.ConnectionString = ConnectionString
            sqlConnection1.Open()
            adp.Fill(ds, "RptFile")
            If ds.Tables(0).Rows.Count = 0 Then
                dr = ds.Tables(0).NewRow
                dr(0) = Applikationnr
                Select Case ImageNo
                    Case 1
                        dr(1) = myStream
                    Case 2
                        dr(3) = myStream
                    Case 3
                        dr(5) = myStream
                    Case 4
                        dr(7) = myStream
                End Select
                ds.Tables(0).Rows.Add(dr)
                adp.Update(ds, "RptFile")
            Else
                dr = ds.Tables(0).Rows(0)
                Select Case ImageNo
                    Case 1
                        dr(1) = myStream
                    Case 2
                        dr(3) = myStream
                    Case 3
                        dr(5) = myStream
                    Case 4
                        dr(7) = myStream
                End Select
                adp.Update(ds, "RptFile")
            End If
        Catch e As Exception
            MsgBox(e.Message)
            sqlConnection1.Close()
            Return (False)
        End Try
        fs = Nothing
        cb = Nothing
        ds = Nothing
        adp = Nothing
        sqlConnection1.Close()
        sqlConnection1 = Nothing
    End Function
#End Region

#Region "Read XML File out of Database"
    ''' <summary>
    ''' Reads the diagram file of the current ImageNo slot back to disk and returns its path. Column
    ''' 2n - 1 is read, matching Save_Architekturfile. Any failure returns an empty string: no row,
    ''' a DBNull column, or an ImageNo outside 1 to 4 leaving tmpstream empty. Callers pass this
    ''' result straight to LoadFromFile.
    ''' </summary>
    Public Function Get_Architekturfile(ByVal Applikationnr As String, Optional ByVal fname As String = "") As String
        Dim tmpstream As Byte()
        Dim sqlConnection1 As New SqlConnection
        Dim adp As New SqlDataAdapter("select * from ApplikationArchitektur where  applikationnr = " & Str(Applikationnr), sqlConnection1)
        Dim cb As New SqlCommandBuilder(adp)
        Dim ds As New DataSet
        Dim dr As DataRow
        Dim Arcfile As String = ""
        Try
            sqlConnection1.ConnectionString = ConnectionString
            sqlConnection1.Open()
            adp.Fill(ds, "RptFile")
            ' Rows(0) throws when the number has no row, which lands in the Catch and yields "".
            dr = ds.Tables(0).Rows(0)
            ' Without fname every call writes to the same temp file, so a later call overwrites
            ' the file from an earlier one.
            Arcfile = TempFilePath & "architekturfile.xml"
            If fname <> "" Then
                Arcfile = fname
            End If
            Select Case ImageNo
                Case 1
                    tmpstream = CType(dr(1), Byte())
                Case 2
                    tmpstream = CType(dr(3), Byte())
                Case 3
                    tmpstream = CType(dr(5), Byte())
                Case 4
                    tmpstream = CType(dr(7), Byte())
            End Select
            ' UBound gives the last index, so for a stored array of 1001 bytes, 1000 are written.
            Dim DataLength As Long = UBound(tmpstream)
            ' FileMode.Create truncates an existing file, so no bytes from an earlier diagram
            ' remain after the write.
            Dim FileStream As New FileStream(Arcfile, FileMode.Create, FileAccess.Write)
            FileStream.Write(tmpstream, 0, DataLength)
            FileStream.Close()
            FileStream = Nothing
        Catch err As Exception
            sqlConnection1.Close()
            Return ("")
        End Try
        cb = Nothing
        ds = Nothing
        adp = Nothing
        sqlConnection1.Close()
        sqlConnection1 = Nothing
        Return (Arcfile)
    End Function
#End Region

#Region "ToolBar"
    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        Me.DiagramView1.ZoomOut()
    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        Me.DiagramView1.ZoomIn()
    End Sub

    ''' <summary>
    ''' Exports the diagram as an image file when the dialog is confirmed.
    ''' </summary>
    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        Me.SaveFileDialog1.DefaultExt = "png"
        Me.SaveFileDialog1.Filter = "BMP-Dateien|*.BMP|JPG-Dateien|*.JPG|PNG-Dateien|*.PNG"
        If Me.SaveFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim img As Image
        Dim Width As Integer
        Dim height As Integer
        ' The background image size is divided by 3.79 and rounded when assigned to Integer. For
        ' example, 758 by 379 pixels gives a 200 by 100 render rectangle.
        Width = Me.Diagram1.BackgroundImage.Width / 3.79
        height = Me.Diagram1.BackgroundImage.Height / 3.79
        ' Renders only when the dialog was confirmed. It needs a background image, or the lines
        ' above throw.
        img = Me.Diagram1.CreateImage(New Rectangle(1, 1, Width, height), 100)
        Dim FileFormat As String
        If SaveFileDialog1.FileName <> "" Then
            ' The format is chosen by substring of the upper-cased name, so a name containing
            ' more than one of these extensions is saved once per match.
            FileFormat = UCase(Me.SaveFileDialog1.FileName)
            If FileFormat.Contains(".BMP") Then
                img.Save(Me.SaveFileDialog1.FileName, System.Drawing.Imaging.ImageFormat.Bmp)
            End If
            ' A name containing none of the three extensions saves nothing, but the image is still
            ' disposed below.
            If FileFormat.Contains(".JPG") Then
                img.Save(Me.SaveFileDialog1.FileName, System.Drawing.Imaging.ImageFormat.Jpeg)
            End If
            If FileFormat.Contains(".PNG") Then
                img.Save(Me.SaveFileDialog1.FileName, System.Drawing.Imaging.ImageFormat.Png)
            End If
        End If
        img.Dispose()
    End Sub

    ''' <summary>
    ''' Replaces the background with the image that icons returns for the chosen text; the refresh
    ''' repaints the view at once.
    ''' </summary>
    Private Sub ToolStripComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged
        Me.Diagram1.BackgroundImage = icons.Load_Backgroundimage(Me.ToolStripComboBox1.Text)
        Me.DiagramView1.Refresh()
    End Sub

    ''' <summary>
    ''' Buttons 5, 6, 7, 8 and 18 act as one radio group. Each handler checks its own button, clears
    ''' the other four and sets the matching view behavior.
    ''' </summary>
    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        ToolStripButton5.Checked = True
        ToolStripButton6.Checked = False
        ToolStripButton7.Checked = False
        ToolStripButton8.Checked = False
        ToolStripButton18.Checked = False
        Me.DiagramView1.Behavior = Behavior.DrawShapes
    End Sub

    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        ToolStripButton5.Checked = False
        ToolStripButton6.Checked = True
        ToolStripButton7.Checked = False
        ToolStripButton8.Checked = False
        ToolStripButton18.Checked = False
        Me.DiagramView1.Behavior = Behavior.DrawLinks
    End Sub

    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click
        ToolStripButton5.Checked = False
        ToolStripButton6.Checked = False
        ToolStripButton7.Checked = True
        ToolStripButton8.Checked = False
        ToolStripButton18.Checked = False
        Me.DiagramView1.Behavior = Behavior.DrawContainers
    End Sub
    Private Sub KopierenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KopierenToolStripMenuItem.Click
        ' Both flags are passed as True; the same call is made from the keyboard handler, so the
        ' menu and Ctrl+C act alike.
        Me.DiagramView1.CopyToClipboard(True, True)
    End Sub

    Private Sub EinfügenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EinfügenToolStripMenuItem.Click
        ' Pastes at an offset of 10, 10, the same offset the keyboard handler uses.
        Me.DiagramView1.PasteFromClipboard(10, 10)
    End Sub
    Private Sub ShapesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShapesToolStripMenuItem.Click
        ' The menu items call the toolbar handlers, so the button check marks stay in step with
        ' the menu choice.
        ToolStripButton5_Click(sender, e)
    End Sub

    Private Sub LinksToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinksToolStripMenuItem.Click
        ToolStripButton6_Click(sender, e)
    End Sub

    Private Sub VerbinderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VerbinderToolStripMenuItem.Click
        ToolStripButton7_Click(sender, e)
    End Sub

    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        ToolStripButton5.Checked = False
        ToolStripButton6.Checked = False
        ToolStripButton7.Checked = False
        ToolStripButton8.Checked = True
        ToolStripButton18.Checked = False
        Me.DiagramView1.Behavior = Behavior.Modify
    End Sub
    Private Sub AuswahlToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AuswahlToolStripMenuItem.Click
        ToolStripButton8_Click(sender, e)
    End Sub
#End Region

#Region "Diagramm"
    ''' <summary>
    ''' Switches to diagram slot 1. Check_Changes runs while ImageNo still names the old slot, so
    ''' any save it triggers applies to that slot. The diagram is then cleared, and the new slot is
    ''' loaded from the database. Errors from the load or Load_Data are swallowed, which leaves an
    ''' empty diagram. Dirty is reset last so the clear and reload do not count as edits.
    ''' </summary>
    Private Sub ToolStripButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton9.Click
        Check_Changes()
        ToolStripButton9.Checked = True
        ToolStripButton10.Checked = False
        ToolStripButton11.Checked = False
        ToolStripButton12.Checked = False
        Me.ImageNo = 1
        Me.Diagram1.Nodes.Clear()
        Me.DiagramView1.Refresh()
        Try
            Me.Diagram1.LoadFromFile(Get_Architekturfile(m_applikationnr))
            Load_Data()
        Catch
        End Try
        Me.Diagram1.Dirty = False
    End Sub

    ''' <summary>
    ''' Same sequence as ToolStripButton9_Click for slot 2.
    ''' </summary>
    Private Sub ToolStripButton10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton10.Click
        Check_Changes()
        ToolStripButton9.Checked = False
        ToolStripButton10.Checked = True
        ToolStripButton11.Checked = False
        ToolStripButton12.Checked = False
        Me.ImageNo = 2
        Me.Diagram1.Nodes.Clear()
        Me.DiagramView1.Refresh()
        Try
            Me.Diagram1.LoadFromFile(Get_Architekturfile(m_applikationnr))
            Load_Data()
        Catch
        End Try
        Me.Diagram1.Dirty = False
    End Sub

    ''' <summary>
    ''' Same sequence as ToolStripButton9_Click for slot 3.
    ''' </summary>
    Private Sub ToolStripButton11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton11.Click
        Check_Changes()
        ToolStripButton9.Checked = False
        ToolStripButton10.Checked = False
        ToolStripButton11.Checked = True
        ToolStripButton12.Checked = False
        Me.ImageNo = 3
        Me.Diagram1.Nodes.Clear()
        Me.DiagramView1.Refresh()
        Try
            Me.Diagram1.LoadFromFile(Get_Architekturfile(m_applikationnr))
            Load_Data()
        Catch
        End Try
        Me.Diagram1.Dirty = False
    End Sub

    ''' <summary>
    ''' Slot 4. ImageNo is set after the clear rather than before it, but still ahead of the load
    ''' that reads it.
    ''' </summary>
    Private Sub ToolStripButton12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton12.Click
        Check_Changes()
        ToolStripButton9.Checked = False
        ToolStripButton10.Checked = False
        ToolStripButton11.Checked = False
        ToolStripButton12.Checked = True
        Me.Diagram1.Nodes.Clear()
        Me.DiagramView1.Refresh()
        ImageNo = 4
        Try
            Me.Diagram1.LoadFromFile(Get_Architekturfile(m_applikationnr))
            Load_Data()
        Catch
        End Try
        Me.Diagram1.Dirty = False
    End Sub
#End Region

#Region "Formate"
    ''' <summary>
    ''' With fewer than two nodes selected, TmpNode is cast by NodeType: 0 is a link, 1 is a
    ''' container, and 2 and 3 are shapes. The dialog result is ignored here. The dialog is first
    ''' preset with the node's own font, so a cancel writes that same font back.
    ''' </summary>
    Private Sub ToolStripButton13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton13.Click
        If Me.Diagram1.Selection.Nodes.Count < 2 Then
            Select Case NodeType
                Case 0
                    Dim link As MindFusion.Diagramming.DiagramLink
                    link = TmpNode
                    Me.FontDialog1.Font = link.Font
                    Me.FontDialog1.Color = link.TextColor
                    Me.FontDialog1.ShowColor = True
                    Me.FontDialog1.ShowDialog()
                    link.Font = Me.FontDialog1.Font
                    link.TextColor = Me.FontDialog1.Color
                Case 1
                    Dim container As MindFusion.Diagramming.ContainerNode
                    container = TmpNode
                    Me.FontDialog1.Font = container.Font
                    Me.FontDialog1.ShowColor = True
                    Me.FontDialog1.ShowDialog()
                    container.Font = Me.FontDialog1.Font
                ' Color is shown for containers, but only the font is applied back.
                Case 2
                    Dim shape As MindFusion.Diagramming.ShapeNode
                    shape = TmpNode
                    Me.FontDialog1.Font = shape.Font
                    Me.FontDialog1.Color = shape.TextColor
                    ' ShowColor is not set in this case, so it keeps whatever the last use of the
                    ' dialog left.
                    Me.FontDialog1.ShowDialog()
                    shape.Font = Me.FontDialog1.Font
                    shape.TextColor = Me.FontDialog1.Color
                Case 3
                    Dim shape As MindFusion.Diagramming.ShapeNode
                    shape = TmpNode
                    Me.FontDialog1.Font = shape.Font
                    Me.FontDialog1.ShowColor = False
                    Me.FontDialog1.ShowDialog()
                    shape.Font = Me.FontDialog1.Font
            End Select
        Else
            ' For multiple nodes, each node is set through late binding. The per-node Try skips
            ' nodes that lack a font or text colour, and the loop carries on with the rest.
            If Me.FontDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
            For Each n In Me.Diagram1.Selection.Nodes
                Try
                    n.font = Me.FontDialog1.Font
                    n.textcolor = Me.FontDialog1.Color
                Catch e1 As Exception
                End Try
            Next
        End If
    End Sub
    ''' <summary>
    ''' Asks whether to save only when the control is editable and the diagram is dirty. Dirty is
    ''' cleared whatever the answer, so after a No the same changes are not offered again.
    ''' </summary>
    Public Function Check_Changes()
        If Me.FormReadOnly = True Then Exit Function
        If Me.Diagram1.Dirty = True Then
            Dim x As New frmMsgBox
            x.ShowDialog()
            If x.DialogResult = Windows.Forms.DialogResult.Yes Then
                Save_All()
            End If
            Me.Diagram1.Dirty = False
        End If
    End Function
    ''' <summary>
    ''' The three alignment handlers set text alignment on TmpNode. A missing node or one without
    ''' TextFormat is ignored through the empty Catch.
    ''' </summary>
    Private Sub ToolStripButton14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton14.Click
        Try
            TmpNode.TextFormat.Alignment = StringAlignment.Near
        Catch e1 As Exception
        End Try
    End Sub

    Private Sub ToolStripButton15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton15.Click
        Try
            TmpNode.TextFormat.Alignment = StringAlignment.Center
        Catch e1 As Exception
        End Try
    End Sub

    Private Sub ToolStripButton16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton16.Click
        Try
            TmpNode.TextFormat.Alignment = StringAlignment.Far
        Catch e1 As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The node position is read before anything else, so when TmpNode is Nothing the exception
    ''' also skips the Ctrl+C and Ctrl+V handling. Arrow keys move the node by one unit. C and V
    ''' copy and paste with or without Control.
    ''' </summary>
    Private Sub DiagramView1_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DiagramView1.KeyUp
        Dim TmpLocation As Point
        Try
            TmpLocation = New Point(TmpNode.Bounds.Left, TmpNode.bounds.Top)
            If e.Control Then
                If e.KeyCode = Keys.C Then
                    DiagramView1.CopyToClipboard(True, True)
                End If
                If e.KeyCode = Keys.V Then
                    DiagramView1.PasteFromClipboard(10, 10)
                End If
                Exit Sub
            End If
            Select Case e.KeyCode
                Case Keys.Left
                    TmpNode.Move((TmpLocation.X - 1), TmpLocation.Y)
                Case Keys.Up
                    TmpNode.Move(TmpLocation.X, (TmpLocation.Y - 1))
                Case Keys.Right
                    TmpNode.Move((TmpLocation.X + 1), TmpLocation.Y)
                Case Keys.Down
                    TmpNode.Move(TmpLocation.X, (TmpLocation.Y + 1))
                Case Keys.C
                    DiagramView1.CopyToClipboard(True, True)
                Case Keys.V
                    DiagramView1.PasteFromClipboard(10, 10)
            End Select

        Catch e1 As Exception

        End Try
    End Sub

#End Region

#Region "ContextMenu"
    ''' <summary>
    ''' Uses the same rule as Opening, so the enabled state follows the selection while the menu is
    ''' open: Eigenschaften is enabled for one or no node, and Ausrichten for several.
    ''' </summary>
    Private Sub ContextMenuStrip1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ContextMenuStrip1.MouseMove
        If Me.Diagram1.Selection.Nodes.Count > 1 Then
            Me.EigenschaftenToolStripMenuItem.Enabled = False
            Me.AusrichtenToolStripMenuItem.Enabled = True
        Else
            Me.EigenschaftenToolStripMenuItem.Enabled = True
            Me.AusrichtenToolStripMenuItem.Enabled = False
        End If
    End Sub

    Private Sub ContextMenuStrip1_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        If Me.Diagram1.Selection.Nodes.Count > 1 Then
            Me.EigenschaftenToolStripMenuItem.Enabled = False
            Me.AusrichtenToolStripMenuItem.Enabled = True
        Else
            Me.EigenschaftenToolStripMenuItem.Enabled = True
            Me.AusrichtenToolStripMenuItem.Enabled = False
        End If
        'Darstellung und Bildausrichtung - nur bei geoobject anzeigen
        If Me.NodeType = 3 Then
            Me.DarstellungToolStripMenuItem.Visible = True
            Me.BildAusrichungToolStripMenuItem.Visible = True
        Else
            Me.DarstellungToolStripMenuItem.Visible = False
            Me.BildAusrichungToolStripMenuItem.Visible = False
        End If
        'Kopieren
        If My.Computer.Keyboard.ShiftKeyDown = True Then
            e.Cancel = True
        End If
        'Kopieren Ende
    End Sub
#End Region

End Class
