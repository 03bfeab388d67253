' Stands in for the MindFusion diagramming component's Diagram: the items, the selection, the defaults, the events and the drawing.
Namespace Diagramming

    Public Class NodeEventArgs
        Inherits EventArgs

        Public Sub New(ByVal node As DiagramNode, ByVal mousePosition As PointF)
            Me.Node = node
            Me.MousePosition = mousePosition
        End Sub

        Public ReadOnly Property Node() As DiagramNode
        ''' <summary>In document units.</summary>
        Public ReadOnly Property MousePosition() As PointF
    End Class

    Public Class LinkEventArgs
        Inherits EventArgs

        Public Sub New(ByVal link As DiagramLink, ByVal mousePosition As PointF)
            Me.Link = link
            Me.MousePosition = mousePosition
        End Sub

        Public ReadOnly Property Link() As DiagramLink
        Public ReadOnly Property MousePosition() As PointF
    End Class

    ''' <summary>A list of items that tells its owner about every item added or removed.</summary>
    Public Class DiagramItemCollection(Of T As DiagramItem)
        Implements IEnumerable(Of T)

        Private ReadOnly m_list As New List(Of T)
        Private ReadOnly m_added, m_removed As Action(Of T)

        Friend Sub New(ByVal added As Action(Of T), ByVal removed As Action(Of T))
            m_added = added
            m_removed = removed
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As T
            Get
                Return m_list(index)
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return m_list.Count
            End Get
        End Property

        Public Sub Add(ByVal item As T)
            If item Is Nothing OrElse m_list.Contains(item) Then Return
            m_list.Add(item)
            m_added(item)
        End Sub

        Public Sub Remove(ByVal item As T)
            If m_list.Remove(item) Then m_removed(item)
        End Sub

        Public Sub Clear()
            For Each item As T In m_list.ToArray()
                Remove(item)
            Next
        End Sub

        Public Function Contains(ByVal item As T) As Boolean
            Return m_list.Contains(item)
        End Function

        ''' <summary>Enumerates a copy, so callers may change the collection in the loop.</summary>
        Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
            Return CType(m_list.ToArray(), IEnumerable(Of T)).GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    ''' <summary>The selected items. Adding or removing one raises the diagram's Selected/Deselected events.</summary>
    Public Class Selection

        Public Sub New(ByVal d As Diagram)
            Nodes = New DiagramItemCollection(Of DiagramNode)(Sub(n) d.OnSelectionChanged(n, True), Sub(n) d.OnSelectionChanged(n, False))
            Links = New DiagramItemCollection(Of DiagramLink)(Sub(l) d.OnSelectionChanged(l, True), Sub(l) d.OnSelectionChanged(l, False))
        End Sub

        Public ReadOnly Property Nodes() As DiagramItemCollection(Of DiagramNode)
        Public ReadOnly Property Links() As DiagramItemCollection(Of DiagramLink)

        Public ReadOnly Property Items() As List(Of DiagramItem)
            Get
                Dim all As New List(Of DiagramItem)(Nodes)
                all.AddRange(Links)
                Return all
            End Get
        End Property

        Public Sub AddItem(ByVal item As DiagramItem)
            If TypeOf item Is DiagramNode Then Nodes.Add(item) Else Links.Add(item)
        End Sub

        Public Sub Remove(ByVal item As DiagramItem)
            If TypeOf item Is DiagramNode Then Nodes.Remove(item) Else Links.Remove(item)
        End Sub

        Public Sub Clear()
            Nodes.Clear()
            Links.Clear()
        End Sub
    End Class

    Public Class Factory
        Private ReadOnly m_diagram As Diagram

        Friend Sub New(ByVal d As Diagram)
            m_diagram = d
        End Sub

        Public Function CreateShapeNode(ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single) As ShapeNode
            Dim n As New ShapeNode(m_diagram)
            n.Bounds = New RectangleF(x, y, width, height)
            m_diagram.Nodes.Add(n)
            Return n
        End Function

        Public Function CreateDiagramLink(ByVal origin As DiagramNode, ByVal destination As DiagramNode) As DiagramLink
            Dim l As New DiagramLink(m_diagram, origin, destination)
            m_diagram.Links.Add(l)
            Return l
        End Function
    End Class

    ''' <summary>Settings of the link router; kept only.</summary>
    Public Class RoutingOptions
        Public Property GridSize() As Single = 4
        Public Property NodeVicinitySize() As Single = 12
    End Class

    Partial Public Class Diagram

        Public Event NodeClicked As EventHandler(Of NodeEventArgs)
        Public Event NodeSelected As EventHandler(Of NodeEventArgs)
        Public Event NodeDeselected As EventHandler(Of NodeEventArgs)
        Public Event NodeDoubleClicked As EventHandler(Of NodeEventArgs)
        Public Event NodeCreated As EventHandler(Of NodeEventArgs)
        Public Event LinkClicked As EventHandler(Of LinkEventArgs)
        Public Event LinkSelected As EventHandler(Of LinkEventArgs)
        Public Event LinkDeselected As EventHandler(Of LinkEventArgs)
        ''' <summary>After any change to the items, the selection, the background or the back brush.</summary>
        Friend Event Changed As EventHandler

        ''' <summary>All items from bottom to top.</summary>
        Friend ReadOnly ZOrder As New List(Of DiagramItem)
        Private m_background As Image
        Private m_backBrush As MindFusion.Drawing.Brush = New MindFusion.Drawing.SolidBrush(Color.White)

        Public Sub New()
            Nodes = New DiagramItemCollection(Of DiagramNode)(AddressOf ItemAdded, AddressOf NodeRemoved)
            Links = New DiagramItemCollection(Of DiagramLink)(AddressOf ItemAdded, AddressOf ItemRemoved)
            Selection = New Selection(Me)
            Factory = New Factory(Me)
        End Sub

        Public ReadOnly Property Nodes() As DiagramItemCollection(Of DiagramNode)
        Public ReadOnly Property Links() As DiagramItemCollection(Of DiagramLink)
        Public ReadOnly Property Selection() As Selection
        Public ReadOnly Property Factory() As Factory
        Public ReadOnly Property RoutingOptions() As New RoutingOptions

        ''' <summary>True after any change to the content; False after LoadFromFile.</summary>
        Public Property Dirty() As Boolean
        ' Defaults for new links and nodes.
        Public Property LinkHeadShape() As ArrowHead = ArrowHead.Arrow
        Public Property LinkStyle() As LinkStyle = LinkStyle.Polyline
        Public Property LinkSegments() As Short = 1
        Public Property ShadowOffsetX() As Single = 1
        Public Property ShadowOffsetY() As Single = 1
        Public Property Font() As Font = New Font("Microsoft Sans Serif", 10)
        ' Glyph sizes at the link ends, in document units.
        Public Property LinkHeadShapeSize() As Single = 4
        Public Property LinkBaseShapeSize() As Single = 4
        Public Property LinkIntermediateShapeSize() As Single = 4
        Public Property MeasureUnit() As GraphicsUnit = GraphicsUnit.Millimeter
        ' Kept for the view.
        Public Property GridSizeX() As Single = 4
        Public Property GridSizeY() As Single = 4
        Public Property SelectAfterCreate() As Boolean = True

        ''' <summary>Drawn at document 0,0 at its pixel size; saved with the diagram.</summary>
        Public Property BackgroundImage() As Image
            Get
                Return m_background
            End Get
            Set(ByVal value As Image)
                m_background = value
                OnContentChanged()
            End Set
        End Property

        Public Property BackBrush() As MindFusion.Drawing.Brush
            Get
                Return m_backBrush
            End Get
            Set(ByVal value As MindFusion.Drawing.Brush)
                m_backBrush = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Friend ReadOnly Property PixelsPerUnit() As Single
            Get
                Select Case MeasureUnit
                    Case GraphicsUnit.Millimeter : Return 96 / 25.4F
                    Case GraphicsUnit.Inch : Return 96
                    Case GraphicsUnit.Point : Return 96 / 72.0F
                    Case GraphicsUnit.Document : Return 96 / 300.0F
                    Case Else : Return 1
                End Select
            End Get
        End Property

        ''' <summary>f as a font measured in document units (the Graphics maps document units to the device).</summary>
        Friend Function DocFont(ByVal f As Font) As Font
            Return New Font(f.FontFamily, If(f.Unit = GraphicsUnit.World, f.Size, f.SizeInPoints * 96 / 72 / PixelsPerUnit), f.Style, GraphicsUnit.World)
        End Function

        Public Sub ClearAll()
            Selection.Clear()
            Links.Clear()
            Nodes.Clear()
        End Sub

#Region "Changes and events"

        Friend Sub OnContentChanged()
            Dirty = True
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Private Sub ItemAdded(ByVal item As DiagramItem)
            item.Attach(Me)
            ZOrder.Add(item)
            OnContentChanged()
        End Sub

        Private Sub NodeRemoved(ByVal node As DiagramNode)
            For Each l As DiagramLink In Links
                If l.Origin Is node OrElse l.Destination Is node Then Links.Remove(l)
            Next
            ItemRemoved(node)
        End Sub

        Private Sub ItemRemoved(ByVal item As DiagramItem)
            Selection.Remove(item)
            ZOrder.Remove(item)
            OnContentChanged()
        End Sub

        Friend Sub SetZ(ByVal item As DiagramItem, ByVal top As Boolean)
            If Not ZOrder.Remove(item) Then Return
            If top Then ZOrder.Add(item) Else ZOrder.Insert(0, item)
            OnContentChanged()
        End Sub

        Friend Sub OnSelectionChanged(ByVal item As DiagramItem, ByVal selected As Boolean)
            If TypeOf item Is DiagramNode Then
                Dim e As New NodeEventArgs(item, PointF.Empty)
                If selected Then RaiseEvent NodeSelected(Me, e) Else RaiseEvent NodeDeselected(Me, e)
            Else
                Dim e As New LinkEventArgs(item, PointF.Empty)
                If selected Then RaiseEvent LinkSelected(Me, e) Else RaiseEvent LinkDeselected(Me, e)
            End If
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Friend Sub RaiseNodeClicked(ByVal node As DiagramNode, ByVal docPt As PointF)
            RaiseEvent NodeClicked(Me, New NodeEventArgs(node, docPt))
        End Sub

        Friend Sub RaiseNodeDoubleClicked(ByVal node As DiagramNode, ByVal docPt As PointF)
            RaiseEvent NodeDoubleClicked(Me, New NodeEventArgs(node, docPt))
        End Sub

        Friend Sub RaiseNodeCreated(ByVal node As DiagramNode)
            RaiseEvent NodeCreated(Me, New NodeEventArgs(node, New PointF(node.Bounds.X, node.Bounds.Y)))
        End Sub

        Friend Sub RaiseLinkClicked(ByVal link As DiagramLink, ByVal docPt As PointF)
            RaiseEvent LinkClicked(Me, New LinkEventArgs(link, docPt))
        End Sub

#End Region

#Region "Drawing and hit tests"

        ''' <summary>
        ''' Paints docRect: back brush, background image, the visible items bottom to top and, if asked,
        ''' the handles of the selection. g already maps document units to the device.
        ''' </summary>
        Friend Sub Draw(ByVal g As Graphics, ByVal docRect As RectangleF, ByVal showHandles As Boolean)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
            Using b As System.Drawing.Brush = m_backBrush.CreateGdiBrush(docRect)
                g.FillRectangle(b, docRect)
            End Using
            If m_background IsNot Nothing Then g.DrawImage(m_background, New RectangleF(0, 0, m_background.Width / PixelsPerUnit, m_background.Height / PixelsPerUnit))
            For Each item As DiagramItem In ZOrder.ToArray()
                If item.Visible Then item.Draw(g, Me)
            Next
            If Not showHandles Then Return
            Dim px As Single = MindFusion.Drawing.Pen.DevicePixel(g), s As Single = 3 * px
            Using fill As New System.Drawing.SolidBrush(Color.White), frame As New System.Drawing.Pen(Color.Black, px)
                For Each n As DiagramNode In Selection.Nodes
                    Dim r As RectangleF = n.Bounds
                    For Each fx As Single In New Single() {0, 0.5F, 1}
                        For Each fy As Single In New Single() {0, 0.5F, 1}
                            If fx = 0.5F AndAlso fy = 0.5F Then Continue For
                            g.FillRectangle(fill, r.X + r.Width * fx - s, r.Y + r.Height * fy - s, 2 * s, 2 * s)
                            g.DrawRectangle(frame, r.X + r.Width * fx - s, r.Y + r.Height * fy - s, 2 * s, 2 * s)
                        Next
                    Next
                Next
                For Each l As DiagramLink In Selection.Links
                    For Each p As PointF In l.GetPoints()
                        g.FillRectangle(fill, p.X - s, p.Y - s, 2 * s, 2 * s)
                        g.DrawRectangle(frame, p.X - s, p.Y - s, 2 * s, 2 * s)
                    Next
                Next
            End Using
        End Sub

        ''' <summary>The topmost visible node at docPt; a container only when no other node is there.</summary>
        Friend Function GetNodeAt(ByVal docPt As PointF) As DiagramNode
            Dim container As DiagramNode = Nothing
            For i As Integer = ZOrder.Count - 1 To 0 Step -1
                Dim n As DiagramNode = TryCast(ZOrder(i), DiagramNode)
                If n Is Nothing OrElse Not n.Visible OrElse Not n.Bounds.Contains(docPt) Then Continue For
                If Not TypeOf n Is ContainerNode Then Return n
                If container Is Nothing Then container = n
            Next
            Return container
        End Function

        ''' <summary>The topmost visible link passing within tolerance of docPt.</summary>
        Friend Function GetLinkAt(ByVal docPt As PointF, ByVal tolerance As Single) As DiagramLink
            For i As Integer = ZOrder.Count - 1 To 0 Step -1
                Dim l As DiagramLink = TryCast(ZOrder(i), DiagramLink)
                If l Is Nothing OrElse Not l.Visible Then Continue For
                Dim pts As PointF() = l.GetPolyline()
                For k As Integer = 1 To pts.Length - 1
                    Dim a As PointF = pts(k - 1), b As PointF = pts(k)
                    Dim len2 As Single = (b.X - a.X) ^ 2 + (b.Y - a.Y) ^ 2
                    Dim t As Single = If(len2 = 0, 0, Math.Max(0, Math.Min(1, ((docPt.X - a.X) * (b.X - a.X) + (docPt.Y - a.Y) * (b.Y - a.Y)) / len2)))
                    If DiagramLink.Distance(docPt, New PointF(a.X + (b.X - a.X) * t, a.Y + (b.Y - a.Y) * t)) <= tolerance Then Return l
                Next
            Next
            Return Nothing
        End Function

        ''' <summary>The far edge of the nodes and the background image, in document units from 0,0.</summary>
        Friend Function Extent() As SizeF
            Dim w As Single = 0, h As Single = 0
            If m_background IsNot Nothing Then
                w = m_background.Width / PixelsPerUnit
                h = m_background.Height / PixelsPerUnit
            End If
            For Each n As DiagramNode In Nodes
                w = Math.Max(w, n.Bounds.Right)
                h = Math.Max(h, n.Bounds.Bottom)
            Next
            Return New SizeF(w, h)
        End Function

        ''' <summary>The whole diagram from document 0,0 to its extent.</summary>
        Public Function CreateImage() As Bitmap
            Dim ext As SizeF = Extent()
            Return CreateImage(New RectangleF(0, 0, ext.Width + 1, ext.Height + 1), 100)
        End Function

        ''' <summary>The document area rect at zoom percent (100: one unit is PixelsPerUnit pixels).</summary>
        Public Function CreateImage(ByVal rect As RectangleF, ByVal zoom As Single) As Bitmap
            Dim s As Single = PixelsPerUnit * zoom / 100
            Dim bmp As New Bitmap(Math.Max(1, CInt(Math.Ceiling(rect.Width * s))), Math.Max(1, CInt(Math.Ceiling(rect.Height * s))))
            Using g As Graphics = Graphics.FromImage(bmp)
                g.ScaleTransform(s, s)
                g.TranslateTransform(-rect.X, -rect.Y)
                Draw(g, rect, False)
            End Using
            Return bmp
        End Function

#End Region

    End Class

End Namespace
