' Builds a diagram editing control on the diagramming library's view and handles its menu and
' toolbar clicks. The image menu handlers change the image alignment of the node held in TmpNode,
' copy its fill and shadow to the other selected nodes, align selected nodes to the last selected
' one, and paste a clipboard image as a new node. Each pasted node carries a ShapeTagData object
' in its Tag, which holds a generated identifier, a name, a description and four tables that
' Edit_Attributes edits through a modal form. The toolbar handlers keep one mode button checked
' and switch the view to its matching behaviour.
Imports MindFusion.Diagramming.WinForms
Imports MindFusion.Diagramming

Partial Public Class DiagramControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' WithEvents on these fields is what lets the Handles clauses below attach to the controls'
    ''' events.
    ''' </summary>
    Friend WithEvents DiagramView1 As MindFusion.Diagramming.WinForms.DiagramView
    Friend WithEvents Diagram1 As MindFusion.Diagramming.Diagram
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton8 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Navigator As System.Windows.Forms.TabControl
    Friend WithEvents ToolStripButton18 As System.Windows.Forms.ToolStripButton

#Region "Image Menu"
    ''' <summary>
    ''' Late-bound node that the alignment and appearance handlers read and change; it must refer to
    ''' a node before they run, or each member access on it throws.
    ''' </summary>
    Dim TmpNode As Object
    Private Sub DarstellungToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DarstellungToolStripMenuItem.Click
        Try
            ' The dialog gets TmpNode and the diagram, and its result is read back from TmpNode
            ' after it closes.
            Dim form1 As New frmColorDialog(TmpNode, 2, Diagram1)
            form1.ShowDialog()
            ' With one node or none selected, nothing is copied; with several, each gets TmpNode's
            ' brush and shadow, including TmpNode itself if it is selected.
            If Diagram1.Selection.Nodes.Count > 1 Then
                For Each nod As DiagramNode In Diagram1.Selection.Nodes
                    ' These members are resolved at run time on the Object, and Visual Basic's
                    ' late binding ignores case, so the lower-case names still match.
                    nod.Brush = TmpNode.brush
                    nod.ShadowOffsetX = TmpNode.shadowoffsetx
                    nod.ShadowOffsetY = TmpNode.shadowoffsety
                    nod.ShadowColor = TmpNode.shadowcolor
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Creates a new node from the clipboard bitmap and places its top-left corner at the last
    ''' recorded mouse point, converted to diagram coordinates.
    ''' </summary>
    Private Sub ToolStripButton17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton17.Click
        ' selectPoint is already in view client coordinates (DiagramView1_MouseMove).
        Dim startPt1 As PointF = DiagramView1.ClientToDoc(selectPoint)
        Dim node1 As New ShapeNode(Diagram1)
        Diagram1.Nodes.Add(node1)
        node1.Image = CType(Clipboard.GetData(DataFormats.Bitmap), Image)
        node1.ImageAlign = MindFusion.Drawing.ImageAlign.TopCenter
        ' The tag is created first so that its generated Guid and name can be copied onto the
        ' node, tying the visible node to its attribute data.
        node1.Tag = New ShapeTagData("Pasted Object")
        Dim descr As ShapeTagData = CType(node1.Tag, ShapeTagData)
        node1.HyperLink = descr.Guid
        node1.Text = descr.Name
        node1.Shape = New_ObjectShape()
        node1.Brush = New MindFusion.Drawing.SolidBrush(Color.White)
        ' Zero offsets and a transparent colour together leave the pasted node without a visible
        ' shadow.
        node1.ShadowOffsetX = 0
        node1.ShadowOffsetY = 0
        node1.ShadowColor = Color.Transparent
        ' Moved last, once shape and brush are set, so that only its position changes and the
        ' top-left corner lands on startPt1.
        node1.Move(startPt1.X, startPt1.Y)
    End Sub

    ''' <summary>
    ''' Each handler in this group sets one image alignment on TmpNode only, not on the rest of the
    ''' selection.
    ''' </summary>
    Private Sub AngepasstToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AngepasstToolStripMenuItem.Click
        TmpNode.ImageAlign = MindFusion.Drawing.ImageAlign.Fit
    End Sub
    Private Sub MitteLinksToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MitteLinksToolStripMenuItem.Click
        TmpNode.ImageAlign = MindFusion.Drawing.ImageAlign.MiddleLeft
    End Sub
    Private Sub MitteRechtsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MitteRechtsToolStripMenuItem.Click
        TmpNode.ImageAlign = MindFusion.Drawing.ImageAlign.MiddleRight
    End Sub
    Private Sub ObenLinksToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ObenLinksToolStripMenuItem.Click
        TmpNode.ImageAlign = MindFusion.Drawing.ImageAlign.TopLeft
    End Sub

    Private Sub ObenRechtsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ObenRechtsToolStripMenuItem.Click
        TmpNode.ImageAlign = MindFusion.Drawing.ImageAlign.TopRight
    End Sub
    Private Sub ObenZentriertToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ObenZentriertToolStripMenuItem.Click
        TmpNode.ImageAlign = MindFusion.Drawing.ImageAlign.TopCenter
    End Sub

    Private Sub BottomToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BottomToolStripMenuItem.Click
        TmpNode.ImageAlign = MindFusion.Drawing.ImageAlign.BottomLeft
    End Sub
    Private Sub UntenRechtsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UntenRechtsToolStripMenuItem.Click
        TmpNode.ImageAlign = MindFusion.Drawing.ImageAlign.BottomRight
    End Sub
    Private Sub BottomCenterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BottomCenterToolStripMenuItem.Click
        TmpNode.ImageAlign = MindFusion.Drawing.ImageAlign.BottomCenter
    End Sub


    Private Sub ZentriertToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZentriertToolStripMenuItem.Click
        TmpNode.ImageAlign = MindFusion.Drawing.ImageAlign.Center
    End Sub

    Private Sub GestrecktToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GestrecktToolStripMenuItem.Click
        TmpNode.ImageAlign = MindFusion.Drawing.ImageAlign.Stretch
    End Sub

    ''' <summary>
    ''' Reuses ToolStripButton13_Click, passing on the same sender and event arguments.
    ''' </summary>
    Private Sub SchriftartToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SchriftartToolStripMenuItem.Click
        ToolStripButton13_Click(sender, e)

    End Sub
    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        DiagramView1.CopyToClipboard(True, True)

    End Sub
    Private Sub PasteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click
        ' Pastes with zero offset, so copied items keep their own coordinates rather than
        ' following the mouse.
        DiagramView1.PasteFromClipboard(0, 0)
    End Sub

    ''' <summary>
    ''' The mode buttons act as one group: each handler unchecks the others and checks its own, here
    ''' button 7, then sets the view's behaviour.
    ''' </summary>
    Private Sub ToolStripComboBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox1.Click
        ToolStripButton5.Checked = False
        ToolStripButton6.Checked = False
        ToolStripButton7.Checked = True
        ToolStripButton8.Checked = False
        ToolStripButton18.Checked = False
        DiagramView1.Behavior = MindFusion.Diagramming.Behavior.DoNothing
    End Sub

    ''' <summary>
    ''' Aligns the top edge of each selected node with the last selected node. With an empty
    ''' selection, Item(-1) throws and the empty Catch leaves everything unmoved.
    ''' </summary>
    Private Sub ObenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ObenToolStripMenuItem.Click
        Try
            ' CInt rounds the float coordinate to the nearest whole number, with halves going to
            ' the even one, so a Top of 12.5 gives 12 and 13.5 gives 14.
            Dim Oberkante As Integer = CInt(Diagram1.Selection.Nodes.Item(Diagram1.Selection.Nodes.Count - 1).Bounds.Top)
            For Each Nod As DiagramNode In Diagram1.Selection.Nodes
                ' The reference node is in the selection too, so it is moved onto its own rounded
                ' position.
                Nod.Move(Nod.Bounds.Left, Oberkante)
            Next
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Same scheme as the top alignment, but for the left edge; each node keeps its Top.
    ''' </summary>
    Private Sub LinksToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinksToolStripMenuItem1.Click
        Try
            Dim LinkeKante As Integer = CInt(Diagram1.Selection.Nodes.Item(Diagram1.Selection.Nodes.Count - 1).Bounds.Left)
            For Each Nod As DiagramNode In Diagram1.Selection.Nodes
                Nod.Move(LinkeKante, Nod.Bounds.Top)
            Next
        Catch

        End Try
    End Sub

    Private Sub RechtsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RechtsToolStripMenuItem.Click
        Try
            ' The right edge is the last selected node's Left plus its width. For example, Left
            ' 100 and width 40 give 140, so a node 30 wide moves to Left 110.
            Dim RechteKante As Integer = CInt(Diagram1.Selection.Nodes.Item(Diagram1.Selection.Nodes.Count - 1).Bounds.Left + Diagram1.Selection.Nodes.Item(Diagram1.Selection.Nodes.Count - 1).Bounds.Width)
            For Each Nod As DiagramNode In Diagram1.Selection.Nodes
                ' Subtracting each node's own width makes right edges line up instead of left
                ' edges.
                Nod.Move(RechteKante - Nod.Bounds.Width, Nod.Bounds.Top)
            Next
        Catch

        End Try
    End Sub

    Private Sub UntenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UntenToolStripMenuItem.Click
        Try
            ' The bottom edge is the last selected node's Top plus its height. For example, Top
            ' 50 and height 20 give 70, so a node 15 high moves to Top 55.
            Dim Unterkante As Integer = CInt(Diagram1.Selection.Nodes.Item(Diagram1.Selection.Nodes.Count - 1).Bounds.Top + Diagram1.Selection.Nodes.Item(Diagram1.Selection.Nodes.Count - 1).Bounds.Height)
            For Each Nod As DiagramNode In Diagram1.Selection.Nodes
                ' Subtracting each node's own height lines up bottom edges, while Left is kept.
                Nod.Move(Nod.Bounds.Left, Unterkante - Nod.Bounds.Height)
            Next
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Pairs an arrowhead with a display name; both are fixed in the constructor and only readable
    ''' afterwards.
    ''' </summary>
    Private Class Connector
        Private _head As ArrowHead
        Private _name As String

        Public Sub New(ByVal head As ArrowHead, ByVal name As String)
            _head = head
            _name = name
        End Sub

        Public ReadOnly Property Head() As ArrowHead
            Get
                Return _head
            End Get
        End Property

        Public ReadOnly Property Name() As String
            Get
                Return _name
            End Get
        End Property
    End Class
#End Region
#Region "General Toolstrip"
    ''' <summary>
    ''' Checks button 18, clears the other mode buttons and sets DoNothing, so mouse drags on the
    ''' view start no action.
    ''' </summary>
    Private Sub ToolStripButton18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton18.Click
        ToolStripButton5.Checked = False
        ToolStripButton6.Checked = False
        ToolStripButton7.Checked = False
        ToolStripButton8.Checked = False
        ToolStripButton18.Checked = True
        DiagramView1.Behavior = MindFusion.Diagramming.Behavior.DoNothing
    End Sub

#End Region
#Region "Rechte Maustaste"
    Private Sub KeineAktionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KeineAktionToolStripMenuItem.Click

        ' The context menu entry takes the same path as the toolbar button, so the checked state
        ' and the behaviour stay in step.
        ToolStripButton18_Click(sender, e)
    End Sub
#End Region
End Class

''' <summary>
''' Attribute data for one diagram node: name, description, a generated identifier and four tables
''' that are edited in frmDescription.
''' </summary>
Public Class ShapeTagData
    Private m_name, m_description, m_guid As String
    Private m_db, m_appl, m_virt, m_sst As DataTable

    Public Property Name() As String
        Get
            Return m_name
        End Get
        Set(ByVal value As String)
            m_name = value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return m_description
        End Get
        Set(ByVal value As String)
            m_description = value
        End Set
    End Property

    Public Property Guid() As String
        Get
            Return m_guid
        End Get
        Set(ByVal value As String)
            m_guid = value
        End Set
    End Property

    Public Property DB() As DataTable
        Get
            Return m_db
        End Get
        Set(ByVal value As DataTable)
            m_db = value
        End Set
    End Property

    Public Property Appl() As DataTable
        Get
            Return m_appl
        End Get
        Set(ByVal value As DataTable)
            m_appl = value
        End Set
    End Property

    Public Property Virt() As DataTable
        Get
            Return m_virt
        End Get
        Set(ByVal value As DataTable)
            m_virt = value
        End Set
    End Property

    Public Property SST() As DataTable
        Get
            Return m_sst
        End Get
        Set(ByVal value As DataTable)
            m_sst = value
        End Set
    End Property

    ''' <summary>
    ''' The Guid is created here and no method of this class changes it, so it identifies the node
    ''' even when the name is edited.
    ''' </summary>
    Sub New(ByVal name As String)
        With Me
            .Guid = System.Guid.NewGuid().ToString()
        End With
        ' Every instance starts with four empty tables, each with its columns already defined, so
        ' the grids in Edit_Attributes always have a schema to bind.
        DB = New_DBTable()
        Appl = New_ApplTable()
        Virt = New_VirtTable()
        SST = New_SSTTable()
        ' Assigned last; Me.Name is needed because the parameter name hides the property.
        Me.Name = name
    End Sub

    Private Function New_DBTable() As DataTable
        Dim table As New DataTable
        table.Columns.Add("Guid")
        table.Columns.Add("DBName")
        table.Columns.Add("Description")
        Return table
    End Function

    Private Function New_ApplTable() As DataTable
        Dim table As New DataTable
        table.Columns.Add("Entry")
        table.Columns.Add("Applikation")
        table.Columns.Add("Description")
        Return table
    End Function

    ''' <summary>
    ''' Same columns as New_ApplTable, but a separate instance, so edits to one table do not show up
    ''' in the other.
    ''' </summary>
    Private Function New_VirtTable() As DataTable
        Dim table As New DataTable
        table.Columns.Add("Entry")
        table.Columns.Add("Applikation")
        table.Columns.Add("Description")
        Return table
    End Function

    ''' <summary>
    ''' The only table with a fourth column, SSTType.
    ''' </summary>
    Private Function New_SSTTable() As DataTable
        Dim table As New DataTable
        table.Columns.Add("Entry")
        table.Columns.Add("SST")
        table.Columns.Add("Description")
        table.Columns.Add("SSTType")
        Return table
    End Function

    ''' <summary>
    ''' Opens frmDescription on the current values and returns the name that is in effect when it
    ''' closes. On OK, the name, description and all four tables are taken from the form; on any
    ''' other result nothing changes and the name from before the call is returned.
    ''' </summary>
    Public Function Edit_Attributes() As String
        Dim frm As New frmDescription
        frm.txtName.Text = Name
        frm.lblGuid.Text = Guid
        frm.txtDescription.Text = Description
        ' Each grid gets the table as its data source, so rows edited in the grid go straight into
        ' these DataTable objects even when the dialog is not confirmed.
        frm.c1appl.DataSource = Appl
        frm.c1appl.DataMember = Appl.TableName
        frm.c1db.DataSource = DB
        frm.c1db.DataMember = DB.TableName
        frm.c1virt.DataSource = Virt
        frm.c1virt.DataMember = Virt.TableName
        frm.C1SSt.DataSource = SST
        frm.C1SSt.DataMember = SST.TableName
        ' Saved before the dialog so that the unchanged name can be returned when the dialog ends
        ' without OK.
        Dim oldName As String = Name
        frm.ShowDialog()
        If frm.DialogResult = DialogResult.OK Then
            Name = frm.txtName.Text
            Description = frm.txtDescription.Text
            ' Reading DataSource back covers the case where the form swapped a grid's data source
            ' for another table while it was open.
            DB = CType(frm.c1db.DataSource, DataTable)
            Appl = CType(frm.c1appl.DataSource, DataTable)
            Virt = CType(frm.c1virt.DataSource, DataTable)
            SST = CType(frm.C1SSt.DataSource, DataTable)
            Return frm.txtName.Text
        End If
        Return oldName
    End Function

End Class
