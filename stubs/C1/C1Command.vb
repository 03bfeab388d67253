' Stands in for the ComponentOne C1Command components (C1CommandHolder, C1CommandLink) as the DiagramControl designer uses them.
Imports System.ComponentModel

Namespace C1Command

    ''' <summary>Holds the commands of a form or control; Owner is the control they belong to.</summary>
    Public Class C1CommandHolder
        Inherits Component
        Implements ISupportInitialize

        Public Property Owner As Control

        ''' <summary>True between BeginInit and EndInit, while the designer code sets it up.</summary>
        Private _initializing As Boolean

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initializing = False
        End Sub
    End Class

    ''' <summary>Links a command into a menu or toolbar; the designer creates it and sets nothing on it.</summary>
    Public Class C1CommandLink
        Inherits Component
    End Class

End Namespace
