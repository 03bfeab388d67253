' Stands in for the MindFusion diagramming component's view: copying and pasting the selection through the Windows Forms clipboard.
Namespace Diagramming.WinForms

    Partial Public Class DiagramView

        ' The clipboard format: the diagram file's XML of the copied items.
        Private Const ClipboardFormat As String = "MindFusion.Diagramming.StandIn.Items"

        ''' <summary>
        ''' Puts the selected nodes on the clipboard, with the links between them when copyLinks is set;
        ''' keepSelection False clears the selection afterwards.
        ''' </summary>
        Public Sub CopyToClipboard(ByVal copyLinks As Boolean, ByVal keepSelection As Boolean)
            Dim d As Diagram = Me.Diagram
            If d Is Nothing OrElse d.Selection.Nodes.Count = 0 Then Return
            Dim links As IEnumerable(Of DiagramLink) = If(copyLinks, d.Links, New DiagramLink() {})
            Clipboard.SetData(ClipboardFormat, d.WriteItems(d.Selection.Nodes, links).ToString())
            If Not keepSelection Then d.Selection.Clear()
        End Sub

        ''' <summary>Adds the clipboard's items moved by dx, dy (document units) and makes them the selection.</summary>
        Public Sub PasteFromClipboard(ByVal dx As Single, ByVal dy As Single)
            Dim d As Diagram = Me.Diagram
            If d Is Nothing OrElse Not Clipboard.ContainsData(ClipboardFormat) Then Return
            Dim items As List(Of DiagramItem) = d.ReadItems(XElement.Parse(CStr(Clipboard.GetData(ClipboardFormat))), dx, dy)
            d.Selection.Clear()
            For Each item As DiagramItem In items
                d.Selection.AddItem(item)
            Next
        End Sub

    End Class

End Namespace
