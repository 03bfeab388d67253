' Stands in for the MindFusion diagramming component's file format: the stand-in's own plain XML for diagrams, clipboard and shape libraries.
Imports System.Globalization

Namespace Diagramming

    Partial Public Class Diagram

        ''' <summary>Writes every node and link, and the background image, to path.</summary>
        Public Sub SaveToFile(ByVal path As String)
            ' This writes the stub's own XML format. MindFusion's SaveToFile writes its binary
            ' format, so files from one cannot be loaded by the other.
            Dim root As XElement = WriteItems(Nodes, Links)
            If m_background IsNot Nothing Then root.AddFirst(New XElement("Background", ImageToBase64(m_background)))
            root.Save(path)
        End Sub

        ''' <summary>Replaces the content with the file's; throws on a missing or malformed file. Not dirty after.</summary>
        Public Sub LoadFromFile(ByVal path As String)
            Dim root As XElement = XElement.Load(path)
            If root.Name <> "Diagram" Then Throw New FormatException("Not a diagram file: " & path)
            ClearAll()
            If root.Element("Background") IsNot Nothing Then BackgroundImage = ImageFromBase64(root.Element("Background").Value)
            ReadItems(root, 0, 0)
            Dirty = False
        End Sub

        ''' <summary>The nodes (control nodes excepted) and those of the links that join two of them.</summary>
        Friend Function WriteItems(ByVal nodeList As IEnumerable(Of DiagramNode), ByVal linkList As IEnumerable(Of DiagramLink)) As XElement
            Dim root As New XElement("Diagram")
            Dim written As New List(Of DiagramNode)
            For Each n As DiagramNode In nodeList
                If TypeOf n Is WinForms.ControlNode Then Continue For
                Dim e As XElement = WriteItem(n, "Node")
                e.Add(New XAttribute("kind", n.GetType().Name), New XAttribute("bounds", Nums(n.Bounds.X, n.Bounds.Y, n.Bounds.Width, n.Bounds.Height)))
                If TypeOf n Is ShapeNode Then
                    Dim s As ShapeNode = n
                    e.Add(New XAttribute("imageAlign", s.ImageAlign), New XAttribute("transparent", s.Transparent), New XAttribute("rotateText", s.RotateText), WriteShape(s.Shape))
                    If s.Image IsNot Nothing Then e.Add(New XElement("Image", ImageToBase64(s.Image)))
                Else
                    e.Add(New XAttribute("caption", CType(n, ContainerNode).Caption))
                End If
                root.Add(e)
                written.Add(n)
            Next
            For Each l As DiagramLink In linkList
                If Not written.Contains(l.Origin) OrElse Not written.Contains(l.Destination) Then Continue For
                Dim e As XElement = WriteItem(l, "Link")
                e.Add(New XAttribute("origin", written.IndexOf(l.Origin)), New XAttribute("destination", written.IndexOf(l.Destination)),
                      New XAttribute("head", l.HeadShape), New XAttribute("base", l.BaseShape), New XAttribute("style", l.Style),
                      New XAttribute("segments", l.SegmentCount), New XAttribute("textStyle", l.TextStyle), WritePen("HeadPen", l.HeadPen))
                root.Add(e)
            Next
            Return root
        End Function

        ''' <summary>Adds the items of root, moved by dx, dy, on top of the others in their saved order; returns them.</summary>
        Friend Function ReadItems(ByVal root As XElement, ByVal dx As Single, ByVal dy As Single) As List(Of DiagramItem)
            Dim made As New List(Of DiagramItem), z As New List(Of Integer), nodeList As New List(Of DiagramNode)
            For Each e As XElement In root.Elements("Node")
                Dim n As DiagramNode
                If e.@kind = "ContainerNode" Then n = New ContainerNode() Else n = New ShapeNode(Me)
                Nodes.Add(n)
                ReadItem(n, e)
                Dim b As Single() = Nums(e.@bounds)
                n.Bounds = New RectangleF(b(0) + dx, b(1) + dy, b(2), b(3))
                If TypeOf n Is ShapeNode Then
                    Dim s As ShapeNode = n
                    s.Shape = ReadShape(e.Element("Shape"))
                    s.ImageAlign = [Enum].Parse(GetType(MindFusion.Drawing.ImageAlign), e.@imageAlign)
                    s.Transparent = CBool(e.@transparent)
                    s.RotateText = CBool(e.@rotateText)
                    If e.Element("Image") IsNot Nothing Then s.Image = ImageFromBase64(e.Element("Image").Value)
                Else
                    CType(n, ContainerNode).Caption = e.@caption
                End If
                nodeList.Add(n)
                made.Add(n)
                z.Add(CInt(e.@z))
            Next
            For Each e As XElement In root.Elements("Link")
                Dim l As New DiagramLink(Me, nodeList(CInt(e.@origin)), nodeList(CInt(e.@destination)))
                Links.Add(l)
                ReadItem(l, e)
                l.HeadShape = [Enum].Parse(GetType(ArrowHead), e.@head)
                l.BaseShape = [Enum].Parse(GetType(ArrowHead), e.@base)
                l.Style = [Enum].Parse(GetType(LinkStyle), e.@style)
                l.SegmentCount = CShort(e.@segments)
                l.TextStyle = [Enum].Parse(GetType(LinkTextStyle), e.@textStyle)
                l.HeadPen = ReadPen(e.Element("HeadPen"))
                made.Add(l)
                z.Add(CInt(e.@z))
            Next
            Dim ordered As DiagramItem() = made.ToArray()
            Array.Sort(z.ToArray(), ordered)
            For Each item As DiagramItem In ordered
                SetZ(item, True)
            Next
            Return made
        End Function

        Private Function WriteItem(ByVal item As DiagramItem, ByVal name As String) As XElement
            Dim f As Font = item.Font
            Return New XElement(name, New XAttribute("z", item.ZIndex), New XAttribute("text", item.Text), New XAttribute("hyperLink", item.HyperLink),
                New XAttribute("visible", item.Visible), New XAttribute("shadow", Nums(item.ShadowOffsetX, item.ShadowOffsetY)),
                New XAttribute("shadowColor", Hex(item.ShadowColor.ToArgb())), New XAttribute("textColor", Hex(item.TextColor.ToArgb())),
                New XAttribute("align", item.TextFormat.Alignment), New XAttribute("lineAlign", item.TextFormat.LineAlignment),
                New XElement("Font", New XAttribute("name", f.Name), New XAttribute("size", f.Size), New XAttribute("style", f.Style), New XAttribute("unit", f.Unit)),
                WritePen("Pen", item.Pen), WriteBrush(item.Brush))
        End Function

        Private Shared Sub ReadItem(ByVal item As DiagramItem, ByVal e As XElement)
            item.Text = e.@text
            item.HyperLink = e.@hyperLink
            item.Visible = CBool(e.@visible)
            Dim s As Single() = Nums(e.@shadow)
            item.ShadowOffsetX = s(0)
            item.ShadowOffsetY = s(1)
            item.ShadowColor = ColorOf(e.@shadowColor)
            item.TextColor = ColorOf(e.@textColor)
            item.TextFormat.Alignment = [Enum].Parse(GetType(StringAlignment), e.@align)
            item.TextFormat.LineAlignment = [Enum].Parse(GetType(StringAlignment), e.@lineAlign)
            Dim f As XElement = e.Element("Font")
            item.Font = New Font(f.@name, Single.Parse(f.@size, CultureInfo.InvariantCulture), CType([Enum].Parse(GetType(FontStyle), f.@style), FontStyle), CType([Enum].Parse(GetType(GraphicsUnit), f.@unit), GraphicsUnit))
            item.Pen = ReadPen(e.Element("Pen"))
            item.Brush = ReadBrush(e.Element("Brush"))
        End Sub

        Private Shared Function WriteBrush(ByVal b As MindFusion.Drawing.Brush) As XElement
            If TypeOf b Is MindFusion.Drawing.LinearGradientBrush Then
                Dim g As MindFusion.Drawing.LinearGradientBrush = b
                Return New XElement("Brush", New XAttribute("color", Hex(g.LinearColors(0).ToArgb())), New XAttribute("color2", Hex(g.LinearColors(1).ToArgb())), New XAttribute("angle", g.Angle))
            End If
            Return New XElement("Brush", New XAttribute("color", Hex(CType(b, MindFusion.Drawing.SolidBrush).Color.ToArgb())))
        End Function

        Private Shared Function ReadBrush(ByVal e As XElement) As MindFusion.Drawing.Brush
            If e.@color2 Is Nothing Then Return New MindFusion.Drawing.SolidBrush(ColorOf(e.@color))
            Return New MindFusion.Drawing.LinearGradientBrush(ColorOf(e.@color), ColorOf(e.@color2), Single.Parse(e.@angle, CultureInfo.InvariantCulture))
        End Function

        Private Shared Function WritePen(ByVal name As String, ByVal p As MindFusion.Drawing.Pen) As XElement
            Return New XElement(name, New XAttribute("width", p.Width), WriteBrush(p.Brush))
        End Function

        Private Shared Function ReadPen(ByVal e As XElement) As MindFusion.Drawing.Pen
            Return New MindFusion.Drawing.Pen(ReadBrush(e.Element("Brush")), Single.Parse(e.@width, CultureInfo.InvariantCulture))
        End Function

        ''' <summary>A shape: id, name, fill mode and its outline, decorations and text area as lines x1 y1 x2 y2 in percent.</summary>
        Friend Shared Function WriteShape(ByVal s As Shape) As XElement
            Dim e As New XElement("Shape", New XAttribute("id", If(s.Id, "")), New XAttribute("name", If(s.DisplayName, "")), New XAttribute("fill", s.FillMode),
                                  New XElement("Outline", Lines(s.Outline)), New XElement("Decorations", Lines(s.Decorations)))
            If s.TextArea IsNot Nothing Then e.Add(New XElement("TextArea", Lines(s.TextArea)))
            Return e
        End Function

        Friend Shared Function ReadShape(ByVal e As XElement) As Shape
            Return New Shape(Templates(e.Element("Outline")), Templates(e.Element("Decorations")), Templates(e.Element("TextArea")),
                             [Enum].Parse(GetType(Drawing2D.FillMode), e.@fill), e.@id) With {.DisplayName = e.@name}
        End Function

        Private Shared Function Lines(ByVal t As ElementTemplate()) As String
            If t Is Nothing Then Return ""
            Dim parts As New List(Of String)
            For Each l As LineTemplate In t
                parts.Add(Nums(l.X1, l.Y1, l.X2, l.Y2))
            Next
            Return String.Join(" ", parts)
        End Function

        Private Shared Function Templates(ByVal e As XElement) As ElementTemplate()
            If e Is Nothing Then Return Nothing
            Dim v As Single() = Nums(e.Value)
            Dim t(v.Length \ 4 - 1) As ElementTemplate
            For i As Integer = 0 To t.Length - 1
                t(i) = New LineTemplate(v(4 * i), v(4 * i + 1), v(4 * i + 2), v(4 * i + 3))
            Next
            Return t
        End Function

        Private Shared Function Nums(ByVal ParamArray v As Single()) As String
            Return String.Join(" ", Array.ConvertAll(v, Function(x) x.ToString("R", CultureInfo.InvariantCulture)))
        End Function

        Private Shared Function Nums(ByVal s As String) As Single()
            Return Array.ConvertAll(s.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries), Function(x) Single.Parse(x, CultureInfo.InvariantCulture))
        End Function

        Private Shared Function ColorOf(ByVal s As String) As Color
            Return Color.FromArgb(Integer.Parse(s, NumberStyles.HexNumber))
        End Function

        Private Shared Function ImageToBase64(ByVal img As Image) As String
            Using ms As New IO.MemoryStream()
                img.Save(ms, Imaging.ImageFormat.Png)
                Return Convert.ToBase64String(ms.ToArray())
            End Using
        End Function

        Private Shared Function ImageFromBase64(ByVal s As String) As Image
            Using ms As New IO.MemoryStream(Convert.FromBase64String(s)), img As Image = Image.FromStream(ms)
                Return New Bitmap(img)
            End Using
        End Function

    End Class

End Namespace
