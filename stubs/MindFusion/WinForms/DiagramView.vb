' Stands in for the MindFusion diagramming component's view: the control that shows a Diagram, zooms, scrolls and edits it with the mouse.
Namespace Diagramming.WinForms

    Partial Public Class DiagramView
        Inherits ScrollableControl

        Private Enum DragMode
            None
            Click
            Move
            Resize
            Box
            Link
        End Enum

        ' Half the size of a selection handle and the distance that starts a drag, in pixels.
        Private Const HandlePixels As Single = 4
        Private Const DragPixels As Integer = 3

        Private _diagram As Diagram
        Private _behavior As Behavior = Behavior.Modify
        Private _zoom As Single = 100

        Private _drag As DragMode = DragMode.None
        Private _moved As Boolean
        Private _downClient As Point
        Private _downDoc, _curDoc As PointF
        Private _downItem As DiagramItem
        Private _handle As Integer
        Private _origins As New Dictionary(Of DiagramNode, RectangleF)

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            AutoScroll = True
        End Sub

#Region "Settings"

        Public Property Diagram() As Diagram
            Get
                Return _diagram
            End Get
            Set(ByVal value As Diagram)
                If _diagram IsNot Nothing Then RemoveHandler _diagram.Changed, AddressOf Diagram_Changed
                _diagram = value
                If _diagram IsNot Nothing Then AddHandler _diagram.Changed, AddressOf Diagram_Changed
                Diagram_Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property Behavior() As Behavior
            Get
                Return _behavior
            End Get
            Set(ByVal value As Behavior)
                _behavior = value
                _drag = DragMode.None
            End Set
        End Property

        ''' <summary>The scale in percent; 100 shows one document unit as the diagram's PixelsPerUnit pixels.</summary>
        Public Property ZoomFactor() As Single
            Get
                Return _zoom
            End Get
            Set(ByVal value As Single)
                _zoom = Math.Max(10, value)
                Diagram_Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Sub ZoomIn()
            ZoomFactor = _zoom + 10
        End Sub

        Public Sub ZoomOut()
            ZoomFactor = _zoom - 10
        End Sub

        Public Property DelKeyAction() As DelKeyAction
        ''' <summary>
        ''' Nothing in this stub reads these settings, so they only hold their values: a
        ''' double-click never opens a text editor, and the middle and right buttons neither pan nor
        ''' open a menu. In MindFusion, AllowInplaceEdit lets users edit an item's text in place,
        ''' and the button action settings choose what those buttons do.
        ''' </summary>
        Public Property AllowInplaceEdit() As Boolean
        Public Property ControlHandlesStyle() As HandlesStyle
        Public Property ControlMouseAction() As ControlMouseAction
        Public Property MiddleButtonActions() As MouseButtonActions
        Public Property RightButtonActions() As MouseButtonActions
        Public Property ModificationStart() As ModificationStart

#End Region

#Region "Coordinates and painting"

        ' Pixels per document unit at the current zoom.
        Private ReadOnly Property PixelScale() As Single
            Get
                Return _zoom / 100 * If(_diagram Is Nothing, 1, _diagram.PixelsPerUnit)
            End Get
        End Property

        Public Function ClientToDoc(ByVal pt As Point) As PointF
            Dim s As Single = PixelScale
            Return New PointF((pt.X - AutoScrollPosition.X) / s, (pt.Y - AutoScrollPosition.Y) / s)
        End Function

        Public Function DocToClient(ByVal pt As PointF) As Point
            Dim s As Single = PixelScale
            Return New Point(CInt(pt.X * s) + AutoScrollPosition.X, CInt(pt.Y * s) + AutoScrollPosition.Y)
        End Function

        ' Repaints and sizes the scroll area to the background image and the items.
        Private Sub Diagram_Changed(ByVal sender As Object, ByVal e As EventArgs)
            If _diagram IsNot Nothing Then
                Dim ext As SizeF = _diagram.Extent()
                Dim px As New Size(CInt(ext.Width * PixelScale), CInt(ext.Height * PixelScale))
                If px <> AutoScrollMinSize Then AutoScrollMinSize = px
            End If
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If _diagram Is Nothing Then Return
            Dim g As Graphics = e.Graphics
            Dim s As Single = PixelScale
            g.PageUnit = GraphicsUnit.Pixel
            g.TranslateTransform(AutoScrollPosition.X, AutoScrollPosition.Y)
            g.ScaleTransform(s, s)
            Dim tl As PointF = ClientToDoc(Point.Empty)
            _diagram.Draw(g, New RectangleF(tl.X, tl.Y, ClientSize.Width / s, ClientSize.Height / s), True)
            If Not _moved Then Return
            Using p As New Pen(Color.Gray, 1 / s)
                p.DashStyle = Drawing2D.DashStyle.Dash
                If _drag = DragMode.Box Then
                    Dim r As RectangleF = DragRect()
                    g.DrawRectangle(p, r.X, r.Y, r.Width, r.Height)
                ElseIf _drag = DragMode.Link Then
                    Dim b As RectangleF = CType(_downItem, DiagramNode).Bounds
                    g.DrawLine(p, b.X + b.Width / 2, b.Y + b.Height / 2, _curDoc.X, _curDoc.Y)
                End If
            End Using
        End Sub

        Protected Overrides Sub OnScroll(ByVal se As ScrollEventArgs)
            MyBase.OnScroll(se)
            Invalidate()
        End Sub

        Private Function DragRect() As RectangleF
            Return RectangleF.FromLTRB(Math.Min(_downDoc.X, _curDoc.X), Math.Min(_downDoc.Y, _curDoc.Y), Math.Max(_downDoc.X, _curDoc.X), Math.Max(_downDoc.Y, _curDoc.Y))
        End Function

#End Region

#Region "Mouse and keys"

        ' The handle of a selected node under pt: 0 to 7 clockwise from the top left corner.
        Private Function HandleAt(ByVal pt As PointF, ByRef handle As Integer) As DiagramNode
            Dim tol As Single = HandlePixels / PixelScale
            For Each n As DiagramNode In _diagram.Selection.Nodes
                Dim b As RectangleF = n.Bounds
                Dim xs() As Single = {b.Left, b.Left + b.Width / 2, b.Right, b.Right, b.Right, b.Left + b.Width / 2, b.Left, b.Left}
                Dim ys() As Single = {b.Top, b.Top, b.Top, b.Top + b.Height / 2, b.Bottom, b.Bottom, b.Bottom, b.Top + b.Height / 2}
                For i As Integer = 0 To 7
                    If Math.Abs(pt.X - xs(i)) <= tol AndAlso Math.Abs(pt.Y - ys(i)) <= tol Then
                        handle = i
                        Return n
                    End If
                Next
            Next
            Return Nothing
        End Function

        Private Function IsSelected(ByVal item As DiagramItem) As Boolean
            If TypeOf item Is DiagramNode Then Return _diagram.Selection.Nodes.Contains(CType(item, DiagramNode))
            Return _diagram.Selection.Links.Contains(CType(item, DiagramLink))
        End Function

        ' A plain click leaves the item selected alone, a shift-click adds it.
        Private Sub SelectItem(ByVal item As DiagramItem, ByVal add As Boolean)
            Dim sel As Selection = _diagram.Selection
            If add Then
                If Not IsSelected(item) Then sel.AddItem(item)
            ElseIf sel.Nodes.Count + sel.Links.Count <> 1 OrElse Not IsSelected(item) Then
                sel.Clear()
                sel.AddItem(item)
            End If
        End Sub

        Private Sub SelectCreated(ByVal item As DiagramItem)
            If _diagram.SelectAfterCreate Then SelectItem(item, False)
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            _drag = DragMode.None
            _moved = False
            If _diagram Is Nothing OrElse e.Button <> MouseButtons.Left OrElse _behavior = Behavior.DoNothing Then Return
            _downClient = e.Location
            _downDoc = ClientToDoc(e.Location)
            _curDoc = _downDoc
            Dim node As DiagramNode = HandleAt(_downDoc, _handle)
            If node IsNot Nothing Then
                _downItem = node
                _drag = DragMode.Resize
                _origins.Clear()
                _origins(node) = node.Bounds
                Return
            End If
            node = _diagram.GetNodeAt(_downDoc)
            _downItem = node
            If node IsNot Nothing AndAlso _behavior = Behavior.DrawLinks Then
                _drag = DragMode.Link
            ElseIf node IsNot Nothing Then
                If Not IsSelected(node) Then
                    If (ModifierKeys And Keys.Shift) = 0 Then _diagram.Selection.Clear()
                    _diagram.Selection.AddItem(node)
                End If
                _drag = DragMode.Move
                _origins.Clear()
                For Each n As DiagramNode In _diagram.Selection.Nodes
                    _origins(n) = n.Bounds
                Next
            Else
                _downItem = _diagram.GetLinkAt(_downDoc, HandlePixels / PixelScale)
                If _downItem IsNot Nothing Then
                    _drag = DragMode.Click
                Else
                    _diagram.Selection.Clear()
                    If _behavior = Behavior.DrawShapes OrElse _behavior = Behavior.DrawContainers Then _drag = DragMode.Box
                End If
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If (e.Button And MouseButtons.Left) = 0 Then _drag = DragMode.None
            If _drag = DragMode.None Then Return
            If Not _moved AndAlso Math.Abs(e.X - _downClient.X) < DragPixels AndAlso Math.Abs(e.Y - _downClient.Y) < DragPixels Then Return
            _moved = True
            _curDoc = ClientToDoc(e.Location)
            Dim dx As Single = _curDoc.X - _downDoc.X
            Dim dy As Single = _curDoc.Y - _downDoc.Y
            If _drag = DragMode.Move Then
                For Each kv As KeyValuePair(Of DiagramNode, RectangleF) In _origins
                    kv.Key.Move(kv.Value.X + dx, kv.Value.Y + dy)
                Next
            ElseIf _drag = DragMode.Resize Then
                Dim b As RectangleF = _origins(CType(_downItem, DiagramNode))
                Dim l As Single = b.Left, t As Single = b.Top, r As Single = b.Right, bt As Single = b.Bottom
                If _handle <= 2 Then t = Math.Min(t + dy, bt - 1)
                If _handle >= 4 AndAlso _handle <= 6 Then bt = Math.Max(bt + dy, t + 1)
                If _handle = 0 OrElse _handle >= 6 Then l = Math.Min(l + dx, r - 1)
                If _handle >= 2 AndAlso _handle <= 4 Then r = Math.Max(r + dx, l + 1)
                CType(_downItem, DiagramNode).Bounds = RectangleF.FromLTRB(l, t, r, bt)
            End If
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            Dim drag As DragMode = _drag
            _drag = DragMode.None
            If drag = DragMode.None Then Return
            Dim pt As PointF = ClientToDoc(e.Location)
            If Not _moved Then
                If drag = DragMode.Box Then Return
                SelectItem(_downItem, (ModifierKeys And Keys.Shift) <> 0)
                If TypeOf _downItem Is DiagramNode Then
                    _diagram.RaiseNodeClicked(CType(_downItem, DiagramNode), pt)
                Else
                    _diagram.RaiseLinkClicked(CType(_downItem, DiagramLink), pt)
                End If
            ElseIf drag = DragMode.Box Then
                Dim r As RectangleF = DragRect()
                Dim node As DiagramNode
                If _behavior = Behavior.DrawShapes Then
                    node = _diagram.Factory.CreateShapeNode(r.X, r.Y, r.Width, r.Height)
                Else
                    node = New ContainerNode()
                    node.Bounds = r
                    _diagram.Nodes.Add(node)
                End If
                _diagram.RaiseNodeCreated(node)
                SelectCreated(node)
            ElseIf drag = DragMode.Link Then
                Dim dest As DiagramNode = _diagram.GetNodeAt(pt)
                If dest IsNot Nothing AndAlso dest IsNot _downItem Then SelectCreated(_diagram.Factory.CreateDiagramLink(CType(_downItem, DiagramNode), dest))
            End If
            _moved = False
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            ' The double-click ends the gesture: its button release is no click.
            _drag = DragMode.None
            If _diagram Is Nothing OrElse e.Button <> MouseButtons.Left OrElse _behavior = Behavior.DoNothing Then Return
            Dim pt As PointF = ClientToDoc(e.Location)
            Dim node As DiagramNode = _diagram.GetNodeAt(pt)
            If node IsNot Nothing Then _diagram.RaiseNodeDoubleClicked(node, pt)
        End Sub

        ' The arrow keys reach KeyDown and KeyUp instead of moving the focus.
        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Left, Keys.Right, Keys.Up, Keys.Down
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode <> Keys.Delete OrElse DelKeyAction <> DelKeyAction.DeleteSelection OrElse _diagram Is Nothing Then Return
            ' The selection enumerates a copy, and a removed item leaves the selection as it goes.
            For Each l As DiagramLink In _diagram.Selection.Links
                _diagram.Links.Remove(l)
            Next
            For Each n As DiagramNode In _diagram.Selection.Nodes
                _diagram.Nodes.Remove(n)
            Next
        End Sub

#End Region

#Region "Drop of a library shape"

        Private Shared Function DraggedShape(ByVal e As DragEventArgs) As Shape
            Return TryCast(e.Data.GetData(GetType(Shape)), Shape)
        End Function

        Protected Overrides Sub OnDragEnter(ByVal e As DragEventArgs)
            MyBase.OnDragEnter(e)
            If DraggedShape(e) IsNot Nothing Then e.Effect = DragDropEffects.Copy
        End Sub

        Protected Overrides Sub OnDragOver(ByVal e As DragEventArgs)
            MyBase.OnDragOver(e)
            If DraggedShape(e) IsNot Nothing Then e.Effect = DragDropEffects.Copy
        End Sub

        ''' <summary>A dropped Shape becomes a node of that shape centred where it is dropped.</summary>
        Protected Overrides Sub OnDragDrop(ByVal e As DragEventArgs)
            MyBase.OnDragDrop(e)
            Dim s As Shape = DraggedShape(e)
            If s Is Nothing OrElse _diagram Is Nothing Then Return
            Dim pt As PointF = ClientToDoc(PointToClient(New Point(e.X, e.Y)))
            ' 80 by 60 pixels at 100 % zoom.
            Dim w As Single = 80 / _diagram.PixelsPerUnit, h As Single = 60 / _diagram.PixelsPerUnit
            Dim node As ShapeNode = _diagram.Factory.CreateShapeNode(pt.X - w / 2, pt.Y - h / 2, w, h)
            node.Shape = s
            _diagram.RaiseNodeCreated(node)
            SelectCreated(node)
        End Sub

#End Region

    End Class

End Namespace
