' Runs a diagram editing control. The host sets connection, user and path properties and then
' assigns an application number, which resets the toolbar, clears the diagram, loads that
' application's saved file and leaves the diagram marked unmodified. Init_Diagram fills the object
' tree, the connector list, the shape library and the background image. Tree items are dragged
' onto the view as text, which is the only format DragEnter accepts. The connector list is
' owner-drawn, and its rows share index order with the _connectors array, so Load_Connectors must
' run before any row is drawn or selected.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Math
Imports MindFusion.Diagramming
Imports MindFusion.Diagramming.WinForms
Imports System.Drawing.Text.TextRenderingHint
Imports System.Drawing.Drawing2D.SmoothingMode
Imports System.Reflection

Partial Public Class DiagramControl
    Inherits System.Windows.Forms.UserControl

    Dim icons As New IconHelper
    Dim Node_Selected As Boolean = False
    ''' <summary>
    ''' Reset to 1 on every application load.
    ''' </summary>
    Dim ImageNo As Integer = 1


    ''' <summary>
    ''' Reused by each tree mouse-down to hold the click position.
    ''' </summary>
    Dim selectPoint As Point = Nothing


    ''' <summary>
    ''' Loads the saved diagram for the given application number. Every failure is swallowed, so a
    ''' bad number or a missing file leaves the view empty without any message.
    ''' </summary>
    Public Property ApplikationNr() As Integer
        Get
            Return m_applikationnr
        End Get
        Set(ByVal value As Integer)

            m_applikationnr = value

            Try
                ImageNo = 1
                ' The items are late-bound, so an item with no Checked property throws; the inner
                ' Try lets the loop go on to the remaining items.
                For Each objtoolbar In ToolStrip1.Items
                    Try
                        objtoolbar.checked = False
                    Catch ex As Exception
                    End Try
                Next
                ToolStripButton9.Checked = True
                ToolStripButton8.Checked = True

                ' Cleared first, so a failed load leaves an empty, unchanged diagram rather than the
                ' previous application's.
                Diagram1.Nodes.Clear()
                Diagram1.Dirty = False
                ' The file path is built from the application number. Any load failure jumps to
                ' the outer Catch, which skips Load_Data and the later reset.
                Diagram1.LoadFromFile(Get_Architekturfile(m_applikationnr, ""))
                Load_Data()

                ' Reset again so the loaded diagram starts as unmodified, whatever the load steps
                ' changed.
                Diagram1.Dirty = False

                ' New links start with no head, whatever the connector list shows as selected.
                Me.Diagram1.LinkHeadShape = MindFusion.Diagramming.ArrowHead.None


            Catch ex As Exception

            End Try



        End Set
    End Property
    Public Property Mitarbeiternr() As Integer
        Get
            Return m_mitarbeiternr
        End Get
        Set(ByVal value As Integer)
            m_mitarbeiternr = value
        End Set
    End Property
    Public Property Applicationdb() As QUAVAREL.VV.DB.clsApplication
        Get
            Return m_Applicationdb
        End Get
        Set(ByVal value As QUAVAREL.VV.DB.clsApplication)
            m_Applicationdb = value
        End Set
    End Property
    Public Property ConnectionString() As String
        Get
            Return m_connectionstring
        End Get
        Set(ByVal value As String)
            m_connectionstring = value
        End Set
    End Property
    Public Property TempFilePath() As String
        Get
            Return m_TempFilepath
        End Get
        Set(ByVal value As String)
            m_TempFilepath = value
        End Set
    End Property
    Public Property FormReadOnly() As Boolean
        Get
            Return M_FormReadOnly
        End Get
        Set(ByVal value As Boolean)

            M_FormReadOnly = value

            ' Only ever disables the button; setting False afterwards does not enable it again.
            If M_FormReadOnly Then
                Me.ToolStripButton1.Enabled = False
            End If

        End Set
    End Property

#Region " Initialisation "


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Diagram1.Dirty = False
    End Sub

    Sub Init_Diagram()
        TreeObjekte.BeginUpdate()
        Try
            Dim [lib] As ShapeLibrary
            Try

                ' The tree is filled only once, so later calls keep the nodes it already has.
                If TreeObjekte.Nodes.Count = 0 Then
                    icons.Load_Treeview(TreeObjekte, ImageList1, ImageList2)
                End If

            Catch
            End Try


            Load_Connectors()

            [lib] = New ShapeLibrary
            ' The library file is read from the folder of the running assembly (see GetAppPath).
            [lib].LoadFromXml(GetAppPath() + "stdsymbols.shl")
            Me.ShapeListBox1.Shapes = [lib].Shapes


            ' The view is sized from whichever background image is set at this point. Any
            ' exception here skips the rest of this block, but EndUpdate below still runs.
            Me.DiagramView1.Width = Diagram1.BackgroundImage.Width
            Me.DiagramView1.Height = Diagram1.BackgroundImage.Height

            TreeObjekte.ExpandAll()
            ' Throws on an empty tree; the outer Catch swallows the error.
            TreeObjekte.SelectedNode = TreeObjekte.Nodes(0)

        Catch
        End Try

        TreeObjekte.EndUpdate()

        ' Runs even if the setup above failed, so the diagram is always left empty of nodes and
        ' links.
        Diagram1.Nodes.Clear()
        Diagram1.Links.Clear()
        Try


            icons.Background_Images(ToolStripComboBox1)
            Me.Diagram1.BackgroundImage = icons.Load_Backgroundimage("Background_Image2.png")

        Catch

        End Try


        ' Clearing and setting the background must not count as user edits.
        Diagram1.Dirty = False

    End Sub

#End Region


#Region " TreeView "

    Private Sub treeobjekte_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles TreeObjekte.ItemDrag

        ' Reads SelectedNode, which MouseDown has just set to the pressed node, and starts a drag
        ' only for nodes with a non-empty tag. The payload is the item's ToString text.
        If TreeObjekte.SelectedNode.Tag IsNot DBNull.Value AndAlso TreeObjekte.SelectedNode.Tag <> "" Then
            Dim itemdata = e.Item.ToString
            Me.DoDragDrop(itemdata, DragDropEffects.Copy Or DragDropEffects.Move)
        End If

    End Sub

    Private Sub TreeObjekte_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeObjekte.MouseDown

        Try
            With e
                selectPoint.Y = .Y
                selectPoint.X = .X

            End With

            ' Selecting on mouse down, for any button, makes the node under the pointer the one
            ' ItemDrag checks. A click off any node sets the selection to Nothing.
            TreeObjekte.SelectedNode = TreeObjekte.GetNodeAt(selectPoint)

        Catch ex As Exception

            MsgBox(ex.Message)


        End Try

    End Sub

#End Region

#Region " Connectors "
    'Connector Häßlichkeiten

    Private Sub Load_Connectors()

        'Connector Häßlichkeiten

        Dim connector_item As Connector
        ' Initialize array of connectors
        _connectors = New Connector() {
                            New Connector(ArrowHead.None, "None"),
                            New Connector(ArrowHead.Arrow, "DiagramLink"),
                            New Connector(ArrowHead.BackSlash, "Back slash"),
                            New Connector(ArrowHead.BowArrow, "Bow arrow"),
                            New Connector(ArrowHead.Circle, "Circle"),
                            New Connector(ArrowHead.DoubleArrow, "Double arrow"),
                            New Connector(ArrowHead.Pentagon, "Pentagon"),
                            New Connector(ArrowHead.PointerArrow, "Pointer"),
                            New Connector(ArrowHead.Quill, "Quill"),
                            New Connector(ArrowHead.Reversed, "Reversed"),
                            New Connector(ArrowHead.RevTriangle, "Reversed triangle"),
                            New Connector(ArrowHead.RevWithCirc, "Reversed with Circle"),
                            New Connector(ArrowHead.RevWithLine, "Reversed with Line"),
                            New Connector(ArrowHead.Rhombus, "Rhombus"),
                            New Connector(ArrowHead.Slash, "Slash"),
                            New Connector(ArrowHead.Tetragon, "Tetragon"),
                            New Connector(ArrowHead.Triangle, "Triangle")}

        ' Items are added in array order, so a list index can be used directly as an index into
        ' _connectors.
        For Each connector_item In _connectors
            Me._connectorList.Items.Add(connector_item.Name)
        Next connector_item

        ' Select first item in lists
        _connectorTypeCombo.SelectedIndex = 0
        ' Setting the index raises SelectedIndexChanged, which makes entry 0 (ArrowHead.None) the
        ' default head.
        _connectorList.SelectedIndex = 0

    End Sub 'Load Connectors


    Private Sub _connectorList_MeasureItem(ByVal sender As Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles _connectorList.MeasureItem

        ' A fixed 32-pixel row fits the 24-pixel preview and the 32-pixel text offset used in
        ' ListBox_DrawItem.
        e.ItemHeight = 32

    End Sub

    ''' <summary>
    ''' Paints the row background and the item name right of the preview. The selected row uses a
    ''' rectangle inset by 1 on every side so the outline stays inside the item bounds.
    ''' </summary>
    Private Sub ListBox_DrawItem(ByVal lb As ListBox, ByVal e As DrawItemEventArgs)
        Dim rect As Rectangle = e.Bounds
        rect.Inflate(-1, -1)

        ' Text starts 32 pixels in, leaving room for the preview that _connectorList_DrawItem
        ' draws at a left offset of 3.
        Dim text_rc As RectangleF = New RectangleF(
            e.Bounds.Left + 32, e.Bounds.Top, e.Bounds.Width - 32, e.Bounds.Height)

        Dim black_brush As Brush = New SolidBrush(Color.Black)
        Dim outline_pen As Pen = New Pen(Color.Goldenrod)
        Dim selected_brush As Brush = New SolidBrush(Color.LightYellow)
        Dim string_format As StringFormat = StringFormat.GenericDefault
        string_format.LineAlignment = StringAlignment.Center


        ' Highlight selected item
        If (e.State And DrawItemState.Selected) > 0 Then
            e.Graphics.FillRectangle(selected_brush, rect)
            e.Graphics.DrawRectangle(outline_pen, rect)
        Else
            Dim white_brush As New SolidBrush(Color.White)
            ' Unselected rows fill the full bounds, not the inset rectangle, so no earlier
            ' highlight border is left behind.
            e.Graphics.FillRectangle(white_brush, e.Bounds)
            white_brush.Dispose()

        End If
        e.Graphics.DrawString(lb.Items(e.Index).ToString, lb.Font, black_brush, text_rc, string_format)


        black_brush.Dispose()

        outline_pen.Dispose()
        selected_brush.Dispose()
    End Sub
    Private Sub _connectorList_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles _connectorList.DrawItem
        Try
            ' The index is -1 when the list has no items, and there is nothing to draw then.
            If e.Index < 0 Then Return

            ListBox_DrawItem(Me._connectorList, e)

            ' Set up a diagram using the connector to draw an image.
            If (e.State And DrawItemState.Selected) > 0 Then
                ' The hidden diagram's background matches the row colour, so the preview blends
                ' into the row.
                _hidden.BackBrush = New MindFusion.Drawing.SolidBrush(Color.LightYellow)
            Else
                _hidden.BackBrush = New MindFusion.Drawing.SolidBrush(Color.White)
            End If

            ' Removes the previous row's preview before a new one is built.
            _hidden.ClearAll()


            Dim node1, node2 As ShapeNode
            ' Two narrow nodes are placed far enough apart that the link between them spans the
            ' preview. Both are hidden below, so only the link and its head show.
            node1 = _hidden.Factory.CreateShapeNode(-4, 1, 5, 24)
            node2 = _hidden.Factory.CreateShapeNode(18, 1, 5, 24)
            Dim link As DiagramLink = _hidden.Factory.CreateDiagramLink(node1, node2)


            node1.Visible = False
            node2.Visible = False


            ' The row index picks the head shape, which relies on list and array order being the
            ' same.
            link.HeadShape = _connectors(e.Index).Head

            Dim map As Bitmap = _hidden.CreateImage()
            Dim target_rc As New Rectangle(e.Bounds.Left + 3, e.Bounds.Top + 4, 24, 24)
            ' Copies a 26x26 pixel region from (1,1) of the rendered image, scaled into a 24x24
            ' cell offset 3 right and 4 down in the row.
            e.Graphics.DrawImage(map, target_rc, 1, 1, 26, 26, GraphicsUnit.Pixel)


            ' The Catch below swallows drawing errors, so a failed preview leaves only the row
            ' text.
            map.Dispose()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub _connectorList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _connectorList.SelectedIndexChanged

        Dim index As Integer
        index = _connectorList.SelectedIndex
        ' Guards against -1 when nothing is selected and against an index past the end of the
        ' array.
        If (index < 0) Or (index >= _connectors.Length) Then Return
        ' Sets the head for links created from now on.
        Diagram1.LinkHeadShape = _connectors(index).Head

    End Sub

    Private Sub _connectorTypeCombo_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _connectorTypeCombo.SelectedValueChanged

        Dim link_style As LinkStyle = LinkStyle.Polyline
        Dim link_segments As Short = 1

        ' Index 0 gives a one-segment polyline, 1 a Bezier, and 2 a cascading link with 3
        ' segments. Any other index keeps the polyline and single-segment defaults.
        Select Case _connectorTypeCombo.SelectedIndex
            Case 0
                link_style = LinkStyle.Polyline
            Case 1
                link_style = LinkStyle.Bezier
            Case 2
                link_style = LinkStyle.Cascading
                link_segments = 3
        End Select

        Diagram1.LinkStyle = link_style
        Diagram1.LinkSegments = link_segments

    End Sub
#End Region

#Region " MF Hilfsroutinen"

    Private Sub DiagramView1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DiagramView1.Click
        ' A click on the view clears the node selection flag.
        Node_Selected = False
    End Sub

    ''' <summary>
    ''' Returns the folder of the running assembly, ending in a backslash. Each pass finds the next
    ''' backslash after position i, and Laenge keeps the position of the last one found. For
    ''' "C:\app\bin\x.dll" the backslashes are at 3, 7 and 11, so the result is "C:\app\bin\".
    ''' </summary>
    Private Function GetAppPath() As String
        Dim i As Integer = 0
        Dim Laenge As Integer
        ' Separator characters are turned into backslashes so the scan below also works with other
        ' separator characters.
        Dim Pfad As String = System.Reflection.Assembly.GetExecutingAssembly.Location.Replace(IO.Path.DirectorySeparatorChar, "\")

        Do
            i = InStr(i + 1, Pfad, "\", CompareMethod.Text)
            If i = 0 Then
                ' With no backslash at all, Laenge stays 0 and the result is just "\".
                If Strings.Right(Mid(Pfad, 1, Laenge), 1) <> "\" Then
                    Return Mid(Pfad, 1, Laenge) + "\"
                Else
                    Return Mid(Pfad, 1, Laenge)
                End If

            Else
                Laenge = i
            End If

        Loop

    End Function
#End Region

#Region "Drag Drop"

    Private Sub DiagramView1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles DiagramView1.DragEnter

        ' Accepts only text, which matches the string payload that the tree drag sends.
        If e.Data.GetDataPresent(DataFormats.Text) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub

#End Region


End Class
