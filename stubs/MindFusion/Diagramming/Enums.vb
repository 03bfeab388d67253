' Stands in for the MindFusion diagramming component's model enums: link end shapes, link styles, link text placement.
Namespace Diagramming

    ''' <summary>The glyph at a link's end; the order matches the glyph table in DiagramLink.</summary>
    Public Enum ArrowHead
        None
        Arrow
        BackSlash
        BowArrow
        Circle
        DoubleArrow
        Pentagon
        PointerArrow
        Quill
        Reversed
        RevTriangle
        RevWithCirc
        RevWithLine
        Rhombus
        Slash
        Tetragon
        Triangle
    End Enum

    Public Enum LinkStyle
        Polyline
        Bezier
        Cascading
    End Enum

    ''' <summary>Center: horizontal text at the link's middle; Follow: the text runs along the middle segment.</summary>
    Public Enum LinkTextStyle
        Center
        Follow
    End Enum

End Namespace
