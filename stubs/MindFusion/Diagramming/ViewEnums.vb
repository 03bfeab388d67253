' Stands in for the MindFusion diagramming component's view: the enums of the view's settings.
Namespace Diagramming

    ''' <summary>What a drag with the left mouse button does in a DiagramView.</summary>
    Public Enum Behavior
        Modify = 0
        DrawShapes = 1
        DrawLinks = 2
        DrawContainers = 3
        DoNothing = 4
    End Enum

    ''' <summary>How the handles of a control node look; the view only keeps the setting.</summary>
    Public Enum HandlesStyle
        SquareHandles = 0
        DashFrame = 1
        MoveOnly = 2
        HatchFrame = 3
        HatchHandles = 4
    End Enum

    ''' <summary>Whether the mouse selects a control node or goes to its hosted control; kept only.</summary>
    Public Enum ControlMouseAction
        SelectNode = 0
        ForwardToControl = 1
    End Enum

    ''' <summary>What the Delete key does in a DiagramView.</summary>
    Public Enum DelKeyAction
        None = 0
        DeleteSelection = 2
    End Enum

    ''' <summary>What the middle and right mouse buttons do; kept only.</summary>
    Public Enum MouseButtonActions
        None = 0
        Pan = 1
        ContextMenu = 2
    End Enum

    ''' <summary>Which items a drag may modify; kept only.</summary>
    Public Enum ModificationStart
        SelectedOnly = 0
        AutoHandles = 1
    End Enum

End Namespace
